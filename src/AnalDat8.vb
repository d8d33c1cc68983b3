''' <summary>
''' Moves the whole model: every node and every load-at-coordinates point by dX, dY, dZ.
''' </summary>
Public Class AnalDat8

    Private Sub AnalDat8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Str(0)
        TextBox2.Text = Str(0)
        TextBox3.Text = Str(0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定
        Dim i As Integer
        Dim Dx, Dy, Dz As Single
        ' Val reads the leading number of the text, so empty or non-numeric input gives 0.
        Dx = Val(TextBox1.Text)
        Dy = Val(TextBox2.Text)
        Dz = Val(TextBox3.Text)
        ' A move of zero in every direction leaves the form open without changing anything.
        If Dx = 0 And Dy = 0 And Dz = 0 Then
            MsgBox("移動量が入力されていません！", , "データエラー")
            Exit Sub
        End If
        '節点座標の移動
        For i = 1 To Npoint
            Xdata(i) = Xdata(i) + Dx
            Ydata(i) = Ydata(i) + Dy
            Zdata(i) = Zdata(i) + Dz
        Next i
        '座標位置荷重の移動
        For i = 1 To NforceA
            XFA(i) = XFA(i) + Dx
            YFA(i) = YFA(i) + Dy
            ZFA(i) = ZFA(i) + Dz
        Next i
        KdataChange = 1
        MsgBox("構造モデルを移動しました。（節点数" & Str(Npoint) & "、座標位置荷重数" & Str(NforceA) & "）" & Cr & "入力データファイルへの保存が必要です!", , "構造モデルの移動終了")
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
