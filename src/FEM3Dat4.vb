Public Class FEM3Dat4
    Dim Nfs As Integer          '平面上の外郭面数
    Dim Kfs(,) As Integer       '平面上の外郭面（1:要素番号 2:面番号）
    Dim Pfs As Single           '垂直分布荷重
    ''' <summary>
    ''' ReDim without Preserve clears the arrays, so the existing surface loads are copied out and
    ''' restored first. The faces found follow them, each with the same Pfs.
    ''' </summary>
    Private Sub HDatSet2()
        'データ数の変更
        Dim i, j As Integer
        Dim Nsurf0 As Integer
        Nsurf0 = Nsurf
        Dim KPsurfx(Nsurf0, 2) As Integer, Pnormx(Nsurf0) As Single
        For i = 1 To Nsurf0
            For j = 1 To 2
                KPsurfx(i, j) = KPsurf(i, j)
            Next j
            Pnormx(i) = Pnorm(i)
        Next i
        Nsurf = Nsurf0 + Nfs
        Nsurfb = Nsurf
        ReDim KPsurf(Nsurf, 2), Pnorm(Nsurf)
        'データの再設定
        For i = 1 To Nsurf0
            For j = 1 To 2
                KPsurf(i, j) = KPsurfx(i, j)
            Next j
            Pnorm(i) = Pnormx(i)
        Next i
        'データの設定
        For i = 1 To Nfs
            Nsurf0 = Nsurf0 + 1
            KPsurf(Nsurf0, 1) = Kfs(i, 1)
            KPsurf(Nsurf0, 2) = Kfs(i, 2)
            Pnorm(Nsurf0) = Pfs
        Next i
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定
        Dim kaxis As Integer
        If RadioButton1.Checked Then
            kaxis = 1
        ElseIf RadioButton2.Checked Then
            kaxis = 2
        Else
            kaxis = 3
        End If
        Pfs = Val(TextBox2.Text)
        '平面上の外郭面の検索
        PlaneFaceSelect(kaxis, Val(TextBox1.Text), Nfs, Kfs)
        If Nfs = 0 Then
            MsgBox("指定した平面上に外郭面がありません！", , "データエラー")
            Exit Sub
        End If
        HDatSet2()
        KdataChange = 1
        MsgBox(LTrim(Str(Nfs)) & " 面に表面分布荷重を設定しました。" & Cr & "入力データファイルへの保存が必要です!", , "表面分布荷重の一括設定終了")
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
