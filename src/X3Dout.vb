Public Class X3Dout

    ''' <summary>
    ''' Writes the outer faces of the model as an X3D file f (XML, UTF-8): one Shape whose
    ''' IndexedFaceSet has a polygon through the 8 nodes of each outer face in the face table's order
    ''' (node numbers less 1, -1 after each face), and whose Coordinate holds every node. The outer
    ''' faces are found anew by Elem3DPrep, so they always belong to the model in memory.
    ''' </summary>
    Public Sub X3DFileOut(ByVal f As String)
        'X3Dファイルの出力
        Dim i, k As Integer
        Dim str1 As String
        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        '外郭面の検索
        Elem3DPrep()
        Dim FoutX As New IO.StreamWriter(f, False, New System.Text.UTF8Encoding(False))
        FoutX.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
        FoutX.WriteLine("<X3D profile=""Interchange"" version=""3.3"">")
        FoutX.WriteLine("  <Scene>")
        FoutX.WriteLine("    <Shape>")
        FoutX.WriteLine("      <Appearance><Material diffuseColor=""0.8 0.8 0.8""/></Appearance>")
        '外郭面（8節点の多角形）
        FoutX.WriteLine("      <IndexedFaceSet convex=""false"" coordIndex=""")
        For i = 1 To NfaceOut
            str1 = "       "
            For k = 1 To 8
                str1 = str1 & " " & (NNelem(KfaceOut(i, 1), FaceNode(KfaceOut(i, 2), k)) - 1)
            Next k
            FoutX.WriteLine(str1 & " -1")
        Next i
        FoutX.WriteLine("        "">")
        '節点座標
        FoutX.WriteLine("        <Coordinate point=""")
        For i = 1 To Npoint
            FoutX.WriteLine("          " & Xdata(i).ToString(ci) & " " & Ydata(i).ToString(ci) & " " & Zdata(i).ToString(ci))
        Next i
        FoutX.WriteLine("          ""/>")
        FoutX.WriteLine("      </IndexedFaceSet>")
        FoutX.WriteLine("    </Shape>")
        FoutX.WriteLine("  </Scene>")
        FoutX.WriteLine("</X3D>")
        FoutX.Close()
    End Sub

    Private Sub X3Dout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fyu As String = ""
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Me.Close()
            Exit Sub
        End If
        '出力ファイルの選択
        FileName(Fm, fyu)
        SaveFileDialog1.Filter = "すべてのファイル(*.*)|*.*|X3Dファイル(*.x3d)|*.x3d"
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.FileName = fyu & ".x3d"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                X3DFileOut(SaveFileDialog1.FileName)
                MsgBox("X3Dファイルを出力しました。" & Cr & SaveFileDialog1.FileName, MsgBoxStyle.OkOnly, "X3Dファイル出力終了")
            Catch ex As Exception
                MsgBox("X3Dファイルを出力できません！" & Cr & SaveFileDialog1.FileName, MsgBoxStyle.OkOnly, "ファイルエラー")
            End Try
        End If
        Me.Close()
    End Sub

End Class
