''' <summary>
''' Volume of each material's elements and of the whole model, by det J over 3×3×3 Gauss points,
''' and each weight as volume × SpecWeight. VolMat(k) and WeightMat(k) hold material k, index 0
''' the whole model.
''' </summary>
Public Class AnIsoFVol
    Friend VolMat() As Double       '材料ごとの体積（0:全体）
    Friend WeightMat() As Double    '材料ごとの重量（0:全体）
    Dim NelemMat() As Integer       '材料ごとの要素数（0:全体）

    Friend Sub VolumeCalc()
        '体積・重量の計算
        Dim ie, i, j, k, m As Integer
        Dim ve As Double
        Dim aj(3, 3) As Double
        ReDim VolMat(Nmat), WeightMat(Nmat), NelemMat(Nmat)
        GaussSet()
        For ie = 1 To Nelem
            '要素の体積 = Σ detJ × wi × wj × wk
            ve = 0
            For i = 1 To Ngaus
                For j = 1 To Ngaus
                    For k = 1 To Ngaus
                        ShapeFunc3D(PosGaus(i), PosGaus(j), PosGaus(k))
                        JacobElem3D(ie, aj)
                        ve = ve + Det3(aj) * WeightG(i) * WeightG(j) * WeightG(k)
                    Next k
                Next j
            Next i
            m = NumMat(ie)
            VolMat(m) = VolMat(m) + ve
            NelemMat(m) = NelemMat(m) + 1
        Next ie
        For m = 1 To Nmat
            WeightMat(m) = VolMat(m) * SpecWeight(m)
            VolMat(0) = VolMat(0) + VolMat(m)
            WeightMat(0) = WeightMat(0) + WeightMat(m)
            NelemMat(0) = NelemMat(0) + NelemMat(m)
        Next m
    End Sub

    Private Sub AnIsoFVol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim m As Integer
        Dim str1 As String
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Me.Close()
            Exit Sub
        End If
        VolumeCalc()
        '結果の表示
        str1 = "材料番号,  要素数,  比重量,  体積,  重量" & vbCrLf
        For m = 1 To Nmat
            str1 = str1 & Str(m) & ",  " & Str(NelemMat(m)) & ",  " & Str(SpecWeight(m))
            str1 = str1 & ",  " & Str(CSng(VolMat(m))) & ",  " & Str(CSng(WeightMat(m))) & vbCrLf
        Next m
        str1 = str1 & "全体,  " & Str(NelemMat(0)) & ",  ,  " & Str(CSng(VolMat(0))) & ",  " & Str(CSng(WeightMat(0)))
        TextBox1.Text = str1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '閉じる
        Me.Close()
    End Sub
End Class
