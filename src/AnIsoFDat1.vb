''' <summary>
''' A dialog that edits the model's item counts (nodes, elements, materials, constrained nodes and
''' surfaces, nodal, coordinate and surface loads, springs) and its gravity and rotation settings,
''' all held in the shared AnIsoFCom. Load fills the text boxes and takes a snapshot of the current
''' counts, some in this form's fields and some in AnIsoFCom's "b" members. SpecSet reads the boxes
''' back and raises AnIsoFCom.KdataChange when anything differs from that snapshot. For each count
''' that grew, it calls a *DatSet helper that enlarges the shared arrays while keeping their old
''' rows, then refreshes the snapshot. The helpers depend on the snapshot still holding the old
''' counts, so they must run before it is refreshed.
''' </summary>
Public Class AnIsoFDat1
    ''' <summary>
    ''' These five snapshots live on the form, while the other old counts (NboundPb, NboundSb,
    ''' Nforceb, Nsurfb, Nspringb) are kept in AnIsoFCom; both sets are filled on Load and refreshed
    ''' at the end of SpecSet.
    ''' </summary>
    Dim KindRFb As Integer 'データ変更前の回転遠心力の区分
    Dim Npointb As Integer 'データ変更前の節点数
    Dim Nelemb As Integer 'データ変更前の要素数
    Dim Nmatb As Integer 'データ変更前の材料数
    Dim NforceAb As Integer 'データ変更前の座標位置荷重データ数

    Private Sub BDatSet()
        Dim Nboundb As Integer 'データ変更前の拘束節点数
        Dim I, J As Integer
        ' Backups are sized by the old count, which SpecSet leaves in NboundPb until after this
        ' call; index 0 is allocated but never used, since every loop starts at 1.
        Dim NrestPb(AnIsoFCom.NboundPb) As Integer
        Dim JdirectPb(AnIsoFCom.NboundPb, AnIsoFCom.Ndim) As Integer, VdirectPb(AnIsoFCom.NboundPb, AnIsoFCom.Ndim) As Single

        '変更前のデータをバックアップ
        Nboundb = AnIsoFCom.NboundPb
        For I = 1 To Nboundb
            NrestPb(I) = AnIsoFCom.NrestP(I)
            For J = 1 To AnIsoFCom.Ndim
                JdirectPb(I, J) = AnIsoFCom.JdirectP(I, J)
                VdirectPb(I, J) = AnIsoFCom.VdirectP(I, J)
            Next J
        Next I

        'データ領域を拡張して、データを再設定
        ReDim AnIsoFCom.NrestP(AnIsoFCom.NboundP)
        ' These ReDims, like the one above, have no Preserve, so they clear the arrays; that is
        ' why rows were copied out first. Growing from 3 to 5, for example, restores rows 1 to 3
        ' and leaves rows 4 and 5 zero.
        ReDim AnIsoFCom.JdirectP(AnIsoFCom.NboundP, AnIsoFCom.Ndim), AnIsoFCom.VdirectP(AnIsoFCom.NboundP, AnIsoFCom.Ndim)
        For I = 1 To Nboundb
            AnIsoFCom.NrestP(I) = NrestPb(I)
            For J = 1 To AnIsoFCom.Ndim
                AnIsoFCom.JdirectP(I, J) = JdirectPb(I, J)
                AnIsoFCom.VdirectP(I, J) = VdirectPb(I, J)
            Next J
        Next I
    End Sub

    Private Sub BSDatSet()
        Dim Nboundsb As Integer 'データ変更前の拘束面数
        Dim I, J As Integer
        ' Each constrained surface keeps two integer columns, plus per-direction flags and values
        ' like the node constraints.
        Dim KBsurfb(AnIsoFCom.NboundSb, 2) As Integer
        Dim JdirectSb(AnIsoFCom.NboundSb, AnIsoFCom.Ndim) As Integer, VdirectSb(AnIsoFCom.NboundSb, AnIsoFCom.Ndim) As Single

        'データ変更前のデータをバックアップ
        Nboundsb = AnIsoFCom.NboundSb
        For I = 1 To Nboundsb
            KBsurfb(I, 1) = AnIsoFCom.KBsurf(I, 1)
            KBsurfb(I, 2) = AnIsoFCom.KBsurf(I, 2)
            For J = 1 To AnIsoFCom.Ndim
                JdirectSb(I, J) = AnIsoFCom.JdirectS(I, J)
                VdirectSb(I, J) = AnIsoFCom.VdirectS(I, J)
            Next J
        Next I

        'データ領域を拡張して、データを再設定
        ReDim AnIsoFCom.KBsurf(AnIsoFCom.NboundS, 2)
        ' Same copy-out, resize, copy-back pattern as BDatSet, sized by NboundS with NboundSb as
        ' the old count.
        ReDim AnIsoFCom.JdirectS(AnIsoFCom.NboundS, AnIsoFCom.Ndim), AnIsoFCom.VdirectS(AnIsoFCom.NboundS, AnIsoFCom.Ndim)
        For I = 1 To Nboundsb
            AnIsoFCom.KBsurf(I, 1) = KBsurfb(I, 1)
            AnIsoFCom.KBsurf(I, 2) = KBsurfb(I, 2)
            For J = 1 To AnIsoFCom.Ndim
                AnIsoFCom.JdirectS(I, J) = JdirectSb(I, J)
                AnIsoFCom.VdirectS(I, J) = VdirectSb(I, J)
            Next J
        Next I
    End Sub

    Private Sub EDatSet()
        Dim I, J As Integer
        Dim NumMatB() As Single
        Dim NNelemB(,) As Single
        Dim NJ As Integer

        ' NJ is set here only for KindElem 0, giving 20 connectivity columns per element row; it
        ' sizes both the backup and the resized NNelem.
        If AnIsoFCom.KindElem = 0 Then
            NJ = 20
        End If
        ' Sized by the form's Nelemb snapshot, not by a member of AnIsoFCom.
        ReDim NumMatB(Nelemb), NNelemB(Nelemb, NJ)

        'バックアップ
        For I = 1 To Nelemb
            NumMatB(I) = AnIsoFCom.NumMat(I)
            For J = 1 To NJ
                NNelemB(I, J) = AnIsoFCom.NNelem(I, J)
            Next
        Next

        ' The new sizes come from AnIsoFCom.Nelem, which SpecSet has already read from TextBox3
        ' and clamped to at least 1.
        ReDim AnIsoFCom.NNelem(AnIsoFCom.Nelem, NJ)
        ReDim AnIsoFCom.NumMat(AnIsoFCom.Nelem)

        For I = 1 To Nelemb
            AnIsoFCom.NumMat(I) = NumMatB(I)
            For J = 1 To NJ
                AnIsoFCom.NNelem(I, J) = NNelemB(I, J)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Grows the coordinate-load arrays to NforceA, keeping rows 1..NforceAb. The old count is
    ''' read from this form's field, not from AnIsoFCom.
    ''' </summary>
    Private Sub FADatSet()
        Dim I, J As Integer
        ' All four locals are Single, and each is sized by the form's NforceAb.
        Dim XFAb(NforceAb), YFAb(NforceAb), ZFAb(NforceAb), ForceAb(NforceAb, AnIsoFCom.Ndim) As Single

        'データ変更前のデータをバックアップ
        For I = 1 To NforceAb
            XFAb(I) = AnIsoFCom.XFA(I)
            YFAb(I) = AnIsoFCom.YFA(I)
            ZFAb(I) = AnIsoFCom.ZFA(I)
            For J = 1 To AnIsoFCom.Ndim
                ForceAb(I, J) = AnIsoFCom.ForceA(I, J)
            Next J
        Next I

        ' Only rows 1..NforceAb are written back; rows up to NforceA start at zero.
        ReDim AnIsoFCom.XFA(AnIsoFCom.NforceA), AnIsoFCom.YFA(AnIsoFCom.NforceA), AnIsoFCom.ZFA(AnIsoFCom.NforceA)
        ReDim AnIsoFCom.ForceA(AnIsoFCom.NforceA, AnIsoFCom.Ndim)
        For I = 1 To NforceAb
            AnIsoFCom.XFA(I) = XFAb(I)
            AnIsoFCom.YFA(I) = YFAb(I)
            AnIsoFCom.ZFA(I) = ZFAb(I)
            For J = 1 To AnIsoFCom.Ndim
                AnIsoFCom.ForceA(I, J) = ForceAb(I, J)
            Next J
        Next I
    End Sub

    Private Sub FDatSet()
        Dim Nforcenb As Integer 'データ変更前の荷重節点数
        Dim I, J As Integer
        ' Old size comes from AnIsoFCom.Nforceb, which SpecSet updates only after this call
        ' returns.
        Dim KPforceb(AnIsoFCom.Nforceb) As Integer, Forceb(AnIsoFCom.Nforceb, AnIsoFCom.Ndim) As Single

        'データ変更前のデータをバックアップ
        Nforcenb = AnIsoFCom.Nforceb
        For I = 1 To Nforcenb
            KPforceb(I) = AnIsoFCom.KPforce(I)
            For J = 1 To AnIsoFCom.Ndim
                Forceb(I, J) = AnIsoFCom.Force(I, J)
            Next J
        Next I

        ReDim AnIsoFCom.KPforce(AnIsoFCom.Nforce)
        ReDim AnIsoFCom.Force(AnIsoFCom.Nforce, AnIsoFCom.Ndim)
        For I = 1 To Nforcenb
            AnIsoFCom.KPforce(I) = KPforceb(I)
            For J = 1 To AnIsoFCom.Ndim
                AnIsoFCom.Force(I, J) = Forceb(I, J)
            Next J
        Next I
    End Sub

    Private Sub HDatSet()
        Dim Nsurfb As Integer 'データ変更前の荷重面数
        Dim I, J As Integer
        ' Each loaded surface has two integer identifiers in KPsurf and one pressure value in
        ' Pnorm.
        Dim KPsurfb(AnIsoFCom.Nsurfb, 2) As Integer, Pnormb(AnIsoFCom.Nsurfb) As Single

        'データ変更前のデータをバックアップ
        Nsurfb = AnIsoFCom.Nsurfb
        For I = 1 To Nsurfb
            For J = 1 To 2
                KPsurfb(I, J) = AnIsoFCom.KPsurf(I, J)
            Next J
            Pnormb(I) = AnIsoFCom.Pnorm(I)
        Next I

        ' Rows Nsurfb+1..Nsurf stay zero after this ReDim.
        ReDim AnIsoFCom.KPsurf(AnIsoFCom.Nsurf, 2), AnIsoFCom.Pnorm(AnIsoFCom.Nsurf)
        For I = 1 To Nsurfb
            For J = 1 To 2
                AnIsoFCom.KPsurf(I, J) = KPsurfb(I, J)
            Next J
            AnIsoFCom.Pnorm(I) = Pnormb(I)
        Next I
    End Sub

    Private Sub PDatSet()
        Dim I As Integer
        ' The three coordinate arrays are sized by the form's Npointb snapshot.
        Dim XDATAb(Npointb), YDATAb(Npointb), ZDATAb(Npointb) As Single

        'データ変更前のデータをバックアップ
        For I = 1 To Npointb
            XDATAb(I) = AnIsoFCom.Xdata(I)
            YDATAb(I) = AnIsoFCom.Ydata(I)
            ZDATAb(I) = AnIsoFCom.Zdata(I)
        Next I

        'データを再設定
        ReDim AnIsoFCom.Xdata(AnIsoFCom.Npoint)
        ReDim AnIsoFCom.Ydata(AnIsoFCom.Npoint)
        ReDim AnIsoFCom.Zdata(AnIsoFCom.Npoint)
        For I = 1 To Npointb
            AnIsoFCom.Xdata(I) = XDATAb(I)
            AnIsoFCom.Ydata(I) = YDATAb(I)
            AnIsoFCom.Zdata(I) = ZDATAb(I)
        Next I
    End Sub

    Private Sub SDatSet()
        Dim Nspringb As Integer 'データ変更前のバネ支持数
        Dim I, J As Integer
        Dim KPspringb(,) As Integer
        Dim Cspringb(,), Fspringb(,) As Single

        'データ変更前のデータをバックアップ
        Nspringb = AnIsoFCom.Nspringb
        ' Unlike the other helpers, the locals are declared empty and ReDim'd here, giving two
        ' integer and three Single columns per spring.
        ReDim KPspringb(AnIsoFCom.Nspringb, 2), Cspringb(AnIsoFCom.Nspringb, 3), Fspringb(AnIsoFCom.Nspringb, 3)
        For I = 1 To Nspringb
            For J = 1 To 2
                KPspringb(I, J) = AnIsoFCom.KPspring(I, J)
            Next J
            For J = 1 To 3
                Cspringb(I, J) = AnIsoFCom.Cspring(I, J)
                Fspringb(I, J) = AnIsoFCom.Fspring(I, J)
            Next J
        Next I

        'データ領域を拡張して、データを再設定
        ReDim AnIsoFCom.KPspring(AnIsoFCom.Nspring, 2)
        ' Column counts (2 and 3) must match the copy loops below and the backup ReDim above.
        ReDim AnIsoFCom.Cspring(AnIsoFCom.Nspring, 3), AnIsoFCom.Fspring(AnIsoFCom.Nspring, 3)
        For I = 1 To Nspringb
            For J = 1 To 2
                AnIsoFCom.KPspring(I, J) = KPspringb(I, J)
            Next J
            For J = 1 To 3
                AnIsoFCom.Cspring(I, J) = Cspringb(I, J)
                AnIsoFCom.Fspring(I, J) = Fspringb(I, J)
            Next J
        Next I
    End Sub


    Private Sub SpecSet()
        Dim Titleb As String

        ' Keeping the old title lets a pure title edit still raise KdataChange.
        Titleb = AnIsoFCom.Title
        AnIsoFCom.Title = TextBox1.Text
        If Titleb <> AnIsoFCom.Title Then
            AnIsoFCom.KdataChange = 1
        End If
        ' Val turns empty or non-numeric text into 0; the minimum then applies, so input "8" or ""
        ' gives 20 nodes.
        AnIsoFCom.Npoint = Val(TextBox2.Text)
        If AnIsoFCom.Npoint < 20 Then
            AnIsoFCom.Npoint = 20
        End If
        AnIsoFCom.Nelem = Val(TextBox3.Text)
        If AnIsoFCom.Nelem < 1 Then
            AnIsoFCom.Nelem = 1
        End If
        ' KdataChange is only ever set to 1 here, never cleared, so it records whether anything
        ' changed.
        If Npointb <> AnIsoFCom.Npoint Or Nelemb <> AnIsoFCom.Nelem Then
            AnIsoFCom.KdataChange = 1
        End If
        AnIsoFCom.Nmat = Val(TextBox4.Text)
        If AnIsoFCom.Nmat < 1 Then
            AnIsoFCom.Nmat = 1
        End If
        If Nmatb <> AnIsoFCom.Nmat Then
            AnIsoFCom.KdataChange = 1
        End If
        ' These counts, unlike nodes, elements and materials, are not clamped, so 0 is accepted.
        AnIsoFCom.NboundP = Val(TextBox5.Text)
        AnIsoFCom.NboundS = Val(TextBox6.Text)
        If AnIsoFCom.NboundPb <> AnIsoFCom.NboundP Or AnIsoFCom.NboundSb <> AnIsoFCom.NboundS Then
            AnIsoFCom.KdataChange = 1
        End If
        AnIsoFCom.Nforce = Val(TextBox7.Text)
        AnIsoFCom.NforceA = Val(TextBox13.Text)
        If AnIsoFCom.Nforceb <> AnIsoFCom.Nforce Or NforceAb <> AnIsoFCom.NforceA Then
            AnIsoFCom.KdataChange = 1
        End If
        AnIsoFCom.Nsurf = Val(TextBox8.Text)
        AnIsoFCom.Nspring = Val(TextBox9.Text)
        If AnIsoFCom.Nsurfb <> AnIsoFCom.Nsurf Or AnIsoFCom.Nspringb <> AnIsoFCom.Nspring Then
            AnIsoFCom.KdataChange = 1
        End If
        Dim Kindgravb As Integer 'データ変更前の自重有無指定値
        Kindgravb = AnIsoFCom.KindGrav
        AnIsoFCom.KindGrav = Val(TextBox10.Text)
        ' KindRevF is already updated by the radio button handlers, so comparing it with KindRFb
        ' detects a change of rotation kind made on this form.
        If Kindgravb <> AnIsoFCom.KindGrav Or KindRFb <> AnIsoFCom.KindRevF Then
            AnIsoFCom.KdataChange = 1
        End If
        Dim RevPSb As Single '変更前の 単位時間当りの回転数
        RevPSb = AnIsoFCom.RevPS
        AnIsoFCom.RevPS = Val(TextBox11.Text)
        If RevPSb <> AnIsoFCom.RevPS Then
            AnIsoFCom.KdataChange = 1
        End If
        Dim AccGravb As Single '変更前の加速度値
        AccGravb = AnIsoFCom.AccGrav
        AnIsoFCom.AccGrav = Val(TextBox12.Text)
        If AccGravb <> AnIsoFCom.AccGrav Then
            AnIsoFCom.KdataChange = 1
        End If
        ' The Gauss-point count is fixed at 3 each time this runs.
        AnIsoFCom.Ngaus = 3

        ' Arrays are only grown: when a count shrinks, no helper runs and the arrays keep their
        ' larger size.
        If AnIsoFCom.Npoint > Npointb Then
            Call PDatSet() '座標定義データ再設定
        End If

        If AnIsoFCom.Nelem > Nelemb Then
            Call EDatSet() '要素定義データ再設定
        End If

        If AnIsoFCom.NboundP > AnIsoFCom.NboundPb Then
            Call BDatSet() 'Dirichlet条件データ再設定
        End If

        If AnIsoFCom.NboundS > AnIsoFCom.NboundSb Then
            Call BSDatSet() '拘束面データ再設定
        End If

        If AnIsoFCom.Nmat > Nmatb Then
            ' Materials are grown by AnIsoFCom itself, which receives both the old and the new
            ' count.
            Call AnIsoFCom.MDatSet2(Nmatb, AnIsoFCom.Nmat) '材料データ再設定
        End If

        If AnIsoFCom.Nforce > AnIsoFCom.Nforceb Then
            Call FDatSet() '節点荷重データ再設定
        End If

        If AnIsoFCom.NforceA > NforceAb Then
            Call FADatSet() '座標位置荷重データ再設定
        End If

        If AnIsoFCom.Nsurf > AnIsoFCom.Nsurfb Then
            Call HDatSet() '面荷重データ再設定
        End If

        If AnIsoFCom.Nspring > AnIsoFCom.Nspringb Then
            Call SDatSet() 'バネ支持データ再設定
        End If

        ' This runs after material growth, so SpecWeight covers every index up to the new Nmat
        ' when it is zeroed for a model with neither gravity nor rotation.
        If AnIsoFCom.KindGrav = 0 And AnIsoFCom.KindRevF = 0 Then
            Dim I As Integer
            For I = 1 To AnIsoFCom.Nmat
                AnIsoFCom.SpecWeight(I) = 0
            Next I
        End If

        'データ変更前のデータをバックアップ
        KindRFb = AnIsoFCom.KindRevF
        ' Refreshing the snapshot last makes the next SpecSet compare against what was just
        ' applied, and gives later growth calls the right old sizes.
        Npointb = AnIsoFCom.Npoint
        Nelemb = AnIsoFCom.Nelem
        Nmatb = AnIsoFCom.Nmat
        AnIsoFCom.NboundPb = AnIsoFCom.NboundP
        AnIsoFCom.NboundSb = AnIsoFCom.NboundS
        AnIsoFCom.Nforceb = AnIsoFCom.Nforce
        NforceAb = AnIsoFCom.NforceA 'データ変更前の座標位置荷重データ数
        AnIsoFCom.Nsurfb = AnIsoFCom.Nsurf
        AnIsoFCom.Nspringb = AnIsoFCom.Nspring
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Applying first means AnIsoFDat2 opens on arrays already resized to the new counts.
        Call SpecSet()
        Dim Form3 As New AnIsoFDat2
        Form3.Show()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without SpecSet, so typed counts are dropped; a rotation kind picked with a radio
        ' button has already been written, though.
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim yn As MsgBoxResult

        ' Settings are applied before the prompt, so choosing No keeps them and leaves this form
        ' open.
        Call SpecSet()
        yn = MsgBox("ファイルへ保存しますか？", vbYesNo, "ファイル保存")
        If yn = vbYes Then
            AnIsoFCom.InOut = 1
            Dim Form7 As New AnalDat6
            Form7.Show()
            Me.Close()
        End If
    End Sub

    Private Sub AnIsoFDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Kind 0 hides the revolution and acceleration boxes; kinds 1 to 3 show them and check the
        ' matching button, while any other value shows them with no button checked.
        If AnIsoFCom.KindRevF = 0 Then
            RadioButton1.Checked = True
            Label13.Visible = False
            Label14.Visible = False
            TextBox11.Visible = False
            TextBox12.Visible = False
        Else : Label13.Visible = True
            Label14.Visible = True
            TextBox11.Visible = True
            TextBox12.Visible = True
            If AnIsoFCom.KindRevF = 1 Then
                RadioButton2.Checked = True
            ElseIf AnIsoFCom.KindRevF = 2 Then
                RadioButton3.Checked = True
            ElseIf AnIsoFCom.KindRevF = 3 Then
                RadioButton4.Checked = True
            End If
        End If

        TextBox1.Text = AnIsoFCom.Title
        ' Str puts a leading space before positive numbers, which LTrim removes.
        TextBox2.Text = LTrim(Str(AnIsoFCom.Npoint))
        TextBox3.Text = LTrim(Str(AnIsoFCom.Nelem))
        TextBox4.Text = LTrim(Str(AnIsoFCom.Nmat))
        TextBox5.Text = LTrim(Str(AnIsoFCom.NboundP))
        TextBox6.Text = LTrim(Str(AnIsoFCom.NboundS))
        TextBox7.Text = LTrim(Str(AnIsoFCom.Nforce))
        TextBox13.Text = LTrim(Str(AnIsoFCom.NforceA))
        TextBox8.Text = LTrim(Str(AnIsoFCom.Nsurf))
        TextBox9.Text = LTrim(Str(AnIsoFCom.Nspring))
        TextBox10.Text = LTrim(Str(AnIsoFCom.KindGrav))
        TextBox11.Text = LTrim(Str(AnIsoFCom.RevPS))
        TextBox12.Text = LTrim(Str(AnIsoFCom.AccGrav))

        'データ変更前のデータをバックアップ
        KindRFb = AnIsoFCom.KindRevF
        ' This snapshot lets the first SpecSet tell which values the user changed and how large
        ' the existing arrays are.
        Npointb = AnIsoFCom.Npoint
        Nelemb = AnIsoFCom.Nelem
        Nmatb = AnIsoFCom.Nmat
        AnIsoFCom.NboundPb = AnIsoFCom.NboundP
        AnIsoFCom.NboundSb = AnIsoFCom.NboundS
        AnIsoFCom.Nforceb = AnIsoFCom.Nforce
        NforceAb = AnIsoFCom.NforceA
        AnIsoFCom.Nsurfb = AnIsoFCom.Nsurf
        AnIsoFCom.Nspringb = AnIsoFCom.Nspring
    End Sub

    ''' <summary>
    ''' Each radio handler writes KindRevF at once rather than waiting for SpecSet, and shows or
    ''' hides the rotation inputs to match.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
        AnIsoFCom.KindRevF = 0
        Label13.Visible = False
        Label14.Visible = False
        TextBox11.Visible = False
        TextBox12.Visible = False
    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        AnIsoFCom.KindRevF = 1
        Label13.Visible = True
        Label14.Visible = True
        TextBox11.Visible = True
        TextBox12.Visible = True
    End Sub

    Private Sub RadioButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
        AnIsoFCom.KindRevF = 2
        Label13.Visible = True
        Label14.Visible = True
        TextBox11.Visible = True
        TextBox12.Visible = True
    End Sub

    Private Sub RadioButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.Click
        AnIsoFCom.KindRevF = 3
        Label13.Visible = True
        Label14.Visible = True
        TextBox11.Visible = True
        TextBox12.Visible = True
    End Sub
End Class
