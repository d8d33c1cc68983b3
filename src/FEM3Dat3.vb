''' <summary>
''' Sets restraints on every outer face that lies on a plane chosen by axis and coordinate.
''' Button1_Click reads the axis, the three restraint kinds and the three forced displacements.
''' PlaneFaceSelect then fills Nfs and Kfs with the element and face numbers found on that plane.
''' BSDatSet2 appends those faces behind the existing surface restraints, and the data are marked as
''' changed.
''' </summary>
Public Class FEM3Dat3
    Dim Nfs As Integer          '平面上の外郭面数
    Dim Kfs(,) As Integer       '平面上の外郭面（1:要素番号 2:面番号）
    ''' <summary>
    ''' Indices 1 to 3 are used, one per direction, and index 0 is unused.
    ''' </summary>
    Dim Jdir(3) As Integer      '拘束区分
    Dim Vdir(3) As Single       '強制変位
    ''' <summary>
    ''' ReDim without Preserve clears the arrays, so the existing restraint faces are copied out
    ''' and restored first. The faces found follow them, each with the same Jdir and Vdir.
    ''' </summary>
    Private Sub BSDatSet2()
        'データ数の変更
        Dim i, j As Integer
        Dim NboundS0 As Integer
        NboundS0 = NboundS
        ' The temporary copies are sized to the old count, so they hold the old rows through the
        ' clearing ReDim below.
        Dim KBsurfx(NboundS0, 2) As Integer
        Dim JdirectSx(NboundS0, Ndim) As Integer, VdirectSx(NboundS0, Ndim) As Single
        For i = 1 To NboundS0
            KBsurfx(i, 1) = KBsurf(i, 1)
            KBsurfx(i, 2) = KBsurf(i, 2)
            For j = 1 To Ndim
                JdirectSx(i, j) = JdirectS(i, j)
                VdirectSx(i, j) = VdirectS(i, j)
            Next j
        Next i
        ' NboundSb is kept equal to the new total, as in the other routines that change the
        ' restraint count.
        NboundS = NboundS0 + Nfs
        NboundSb = NboundS
        ReDim KBsurf(NboundS, 2)
        ReDim JdirectS(NboundS, Ndim), VdirectS(NboundS, Ndim)
        'データの再設定
        For i = 1 To NboundS0
            KBsurf(i, 1) = KBsurfx(i, 1)
            KBsurf(i, 2) = KBsurfx(i, 2)
            For j = 1 To Ndim
                JdirectS(i, j) = JdirectSx(i, j)
                VdirectS(i, j) = VdirectSx(i, j)
            Next j
        Next i
        'データの設定
        For i = 1 To Nfs
            ' NboundS0 is reused here as the write position, so the new faces fill rows old count
            ' + 1 to NboundS.
            NboundS0 = NboundS0 + 1
            KBsurf(NboundS0, 1) = Kfs(i, 1)
            KBsurf(NboundS0, 2) = Kfs(i, 2)
            For j = 1 To Ndim
                JdirectS(NboundS0, j) = Jdir(j)
                VdirectS(NboundS0, j) = Vdir(j)
            Next j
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
        Jdir(1) = Val(TextBox2.Text)
        Jdir(2) = Val(TextBox3.Text)
        Jdir(3) = Val(TextBox4.Text)
        Vdir(1) = Val(TextBox5.Text)
        Vdir(2) = Val(TextBox6.Text)
        Vdir(3) = Val(TextBox7.Text)
        '平面上の外郭面の検索
        PlaneFaceSelect(kaxis, Val(TextBox1.Text), Nfs, Kfs)
        If Nfs = 0 Then
            MsgBox("指定した平面上に外郭面がありません！", , "データエラー")
            Exit Sub
        End If
        ' The append runs only when at least one face was found, so an empty search leaves the
        ' restraint tables untouched.
        BSDatSet2()
        KdataChange = 1
        MsgBox(LTrim(Str(Nfs)) & " 面を拘束面に設定しました。" & Cr & "入力データファイルへの保存が必要です!", , "固定境界の一括設定終了")
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
