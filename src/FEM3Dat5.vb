''' <summary>
''' Turns a uniform load spread over a parallelogram in 3D into a grid of equal point loads. Button1
''' reads three corner points, the grid counts and the total force components from the text boxes,
''' and saves them to a temp file that the Load handler reads back. MeshGene then builds the local
''' axes, places one point at the centre of each grid cell, maps the points to global coordinates
''' and splits the force equally among them. PlaneCheck rejects the whole set if any point falls
''' outside the structure. On confirmation, FADatSet2 appends the points to the shared arrays XFA,
''' YFA, ZFA and ForceA.
''' </summary>
Public Class FEM3Dat5
    Dim Fx As String
    ''' <summary>
    ''' Equals Mesh(1) * Mesh(2), the number of generated point loads; it is set only in DataSize.
    ''' </summary>
    Dim Nfp As Integer      '座標位置荷重数
    Private XL, YL As Single    '矩形荷重のタテヨコ寸法
    Dim Mesh(2) As Integer      'タテヨコのメッシュ分割数
    ''' <summary>
    ''' Cx and Cy hold the unit vectors of the local X and Y axes in global components, and all four
    ''' arrays use indices 1 to 3.
    ''' </summary>
    Dim Cx(3), Cy(3), Fpoint(3), Fsum(3) As Single      'メッシュ荷重値
    Dim XPL(), YPL() As Single      '局所座標系位置データ
    Dim Xfp(), Yfp(), Zfp() As Single  '全体座標系位置データ
    ''' <summary>
    ''' Vertices 1 to 3 come from the input, while vertex 4 is derived in MeshGene.
    ''' </summary>
    Dim Xvert(4), YVert(4), ZVert(4) As Single '頂点座標
    ''' <summary>
    ''' Must run after Mesh is set and before XYPosCalc, because ReDim without Preserve discards
    ''' earlier points.
    ''' </summary>
    Private Sub DataSize()
        'データサイズの設定
        Nfp = Mesh(1) * Mesh(2)
        '局所座標系配列再定義
        ReDim XPL(Nfp), YPL(Nfp)
        '全体座標系配列再定義
        ReDim Xfp(Nfp), Yfp(Nfp), Zfp(Nfp)
    End Sub
    ''' <summary>
    ''' Writes each local point as one line to a file under DirOpen, then Stop halts execution in
    ''' the debugger.
    ''' </summary>
    Private Sub Debug1()
        '局所座標系データのデバッグ出力
        Dim i As Integer
        Dim str1, DBfilex As String
        DBfilex = DirOpen & "\FEM3Dat5debug1.dat"
        Dim DBFx As New IO.StreamWriter(DBfilex)
        str1 = "XY座標値（No.、X、Y）"
        DBFx.WriteLine(str1)
        For i = 1 To Nfp
            str1 = Str(i)
            str1 = str1 & ",  " & Str(XPL(i))
            str1 = str1 & ",  " & Str(YPL(i))
            DBFx.WriteLine(str1)
        Next i
        DBFx.Close()
        Stop
    End Sub
    Private Sub Debug2()
        '全体座標系データのデバッグ出力
        Dim i As Integer
        Dim str1, DBfilex As String
        DBfilex = DirOpen & "\FEM3Dat5debug2.dat"
        Dim DBFx As New IO.StreamWriter(DBfilex)
        str1 = "全体座標値（No.、X、Y、Z）"
        DBFx.WriteLine(str1)
        For i = 1 To Nfp
            str1 = Str(i)
            str1 = str1 & ",  " & Str(Xfp(i))
            str1 = str1 & ",  " & Str(Yfp(i))
            str1 = str1 & ",  " & Str(Zfp(i))
            DBFx.WriteLine(str1)
        Next i
        DBFx.Close()
        Stop
    End Sub
    ''' <summary>
    ''' The old entries are copied to temporary arrays first, since ReDim without Preserve clears
    ''' them and ForceA is two-dimensional. For example, with NforceA = 5 and Nfp = 100, entries 1
    ''' to 5 are restored and entries 6 to 105 receive the new points.
    ''' </summary>
    Private Sub FADatSet2()
        'データ数の変更
        Dim i, j As Integer
        Dim NforceA0 As Integer
        NforceA0 = NforceA
        Dim XFAx(NforceA0), YFAx(NforceA0), ZFAx(NforceA0) As Single
        Dim ForceAx(NforceA0, Ndim) As Single
        For i = 1 To NforceA0
            XFAx(i) = XFA(i)
            YFAx(i) = YFA(i)
            ZFAx(i) = ZFA(i)
            For j = 1 To Ndim
                ForceAx(i, j) = ForceA(i, j)
            Next j
        Next i
        NforceA = NforceA0 + Nfp
        ReDim XFA(NforceA), YFA(NforceA), ZFA(NforceA)
        ReDim ForceA(NforceA, Ndim)
        'データの再設定
        For i = 1 To NforceA0
            XFA(i) = XFAx(i)
            YFA(i) = YFAx(i)
            ZFA(i) = ZFAx(i)
            For j = 1 To Ndim
                ForceA(i, j) = ForceAx(i, j)
            Next j
        Next i
        'データの設定
        For i = 1 To Nfp
            NforceA0 = NforceA0 + 1
            XFA(NforceA0) = Xfp(i)
            YFA(NforceA0) = Yfp(i)
            ZFA(NforceA0) = Zfp(i)
            For j = 1 To Ndim
                ForceA(NforceA0, j) = Fpoint(j)
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Nfp is nonzero here because SpecSet rejects grid counts of 0 or less. For example, Fsum(3) =
    ''' -1000 on a 10 x 10 grid gives Fpoint(3) = -10.
    ''' </summary>
    Private Sub ForceCalc()
        '荷重値の計算
        Dim i As Integer
        For i = 1 To 3
            Fpoint(i) = Fsum(i) / Nfp
        Next i
    End Sub
    ''' <summary>
    ''' Points are cell centres, with j varying fastest in k. For example, XL = 2 and Mesh(1) = 4
    ''' give Dxg = 0.5 and X values of 0.25, 0.75, 1.25 and 1.75.
    ''' </summary>
    Private Sub XYPosCalc()
        '局所座標系の位置計算
        Dim i, j, k As Integer
        Dim Dxg, Dyg, Xg, Yg As Single
        Dxg = XL / Mesh(1)
        Dyg = YL / Mesh(2)
        k = 0
        Xg = -0.5 * Dxg
        For i = 1 To Mesh(1)
            Xg = Xg + Dxg
            Yg = -0.5 * Dyg
            For j = 1 To Mesh(2)
                Yg = Yg + Dyg
                k = k + 1
                XPL(k) = Xg
                YPL(k) = Yg
            Next j
        Next i
    End Sub
    Private Sub MeshGene()
        '全体座標系のメッシュデータ計算
        '矩形荷重分布の頂点座標のデータ入力
        '中央4番目点の計算  点1が始点となっている
        Xvert(4) = Xvert(1) + (Xvert(3) - Xvert(2))
        YVert(4) = YVert(1) + (YVert(3) - YVert(2))
        ZVert(4) = ZVert(1) + (ZVert(3) - ZVert(2))
        '局所座標系での座標変換行列の計算
        XYPlane()
        'データサイズの割り当て
        DataSize()
        '局所座標系でのXY座標計算
        XYPosCalc()
        '局所座標系から全体座標系への座標変換
        PosTrans()
        '荷重値の計算
        ForceCalc()
    End Sub
    ''' <summary>
    ''' kh is returned as 0 if every point is accepted and -1 at the first point for which ElemFA
    ''' reports j = 0. The tolerance EpsL is 1e-5 of Rlenmax, the extent obtained from AxisCheck.
    ''' </summary>
    Private Sub PlaneCheck(ByRef kh As Integer)
        '外郭面にない座標位置荷重の選択
        Dim i, j As Integer
        Dim Xdat, Ydat, Zdat As Single
        ReDim KdrawElem(Nelem)
        kh = 0
        '描画面座標設定
        For i = 1 To Nelem
            KdrawElem(i) = 1
        Next i
        '外郭寸法データ
        AxisCheck(1, Nelem, Rlenmax, AxisMax, AxisMin, Xdata, Ydata, Zdata)
        '精度レベル
        EpsL = Rlenmax * 0.00001
        '検索初期値の計算
        CInc = 3.0
        CRed = 0.2
        For i = 1 To Nfp
            ElemFA(j, Xdat, Ydat, Zdat, Xfp(i), Yfp(i), Zfp(i))
            If j = 0 Then
                MsgBox("座標位置荷重の座標が構造外にあります！", , "データエラー")
                kh = -1
                Exit Sub
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Each global point is vertex 1 + x*Cx + y*Cy. For example, local (0.25, 0.5) with Cx =
    ''' (1,0,0), Cy = (0,1,0) and v1 = (10,0,0) gives (10.25, 0.5, 0).
    ''' </summary>
    Private Sub PosTrans()
        '局所座標系から全体座標系への座標変換
        Dim i As Integer
        Dim Xg, Yg, Zg As Single
        For i = 1 To Nfp
            Xg = XPL(i) * Cx(1) + YPL(i) * Cy(1)
            Yg = XPL(i) * Cx(2) + YPL(i) * Cy(2)
            Zg = XPL(i) * Cx(3) + YPL(i) * Cy(3)
            Xfp(i) = Xg + Xvert(1)
            Yfp(i) = Yg + YVert(1)
            Zfp(i) = Zg + ZVert(1)
        Next i
    End Sub
    ''' <summary>
    ''' Val returns 0 for blank or non-numeric text, so an empty grid count fails the check below.
    ''' </summary>
    Private Sub SpecSet(ByRef kh As Integer)
        '入力データ設定
        Dim i As Integer
        Xvert(1) = Val(TextBox1.Text)
        YVert(1) = Val(TextBox2.Text)
        ZVert(1) = Val(TextBox3.Text)
        Xvert(2) = Val(TextBox4.Text)
        YVert(2) = Val(TextBox5.Text)
        ZVert(2) = Val(TextBox6.Text)
        Xvert(3) = Val(TextBox7.Text)
        YVert(3) = Val(TextBox8.Text)
        ZVert(3) = Val(TextBox9.Text)
        Mesh(1) = Val(TextBox15.Text)
        Mesh(2) = Val(TextBox16.Text)
        Fsum(1) = Val(TextBox12.Text)
        Fsum(2) = Val(TextBox13.Text)
        Fsum(3) = Val(TextBox14.Text)
        '可能性チェック
        kh = 0
        For i = 1 To 2
            If Mesh(i) <= 0 Then
                MsgBox("分割数が間違っています！", , "データエラー")
                kh = -1
                Exit Sub
            End If
        Next i
    End Sub
    ''' <summary>
    ''' XL and YL are the lengths of edges 1-2 and 1-4. If these edges are not perpendicular, Cy is
    ''' not perpendicular to Cx and the grid is skewed.
    ''' </summary>
    Private Sub XYPlane()
        'XY座標系データの準備
        Dim Cx0, Cy0, Cz0 As Single
        '局所座標系X軸方向成分
        Cx0 = Xvert(2) - Xvert(1)
        Cy0 = YVert(2) - YVert(1)
        Cz0 = ZVert(2) - ZVert(1)
        XL = Math.Sqrt(Cx0 * Cx0 + Cy0 * Cy0 + Cz0 * Cz0)
        Cx(1) = Cx0 / XL
        Cx(2) = Cy0 / XL
        Cx(3) = Cz0 / XL
        '局所座標系Y軸方向成分
        Cx0 = Xvert(4) - Xvert(1)
        Cy0 = YVert(4) - YVert(1)
        Cz0 = ZVert(4) - ZVert(1)
        YL = Math.Sqrt(Cx0 * Cx0 + Cy0 * Cy0 + Cz0 * Cz0)
        Cy(1) = Cx0 / YL
        Cy(2) = Cy0 / YL
        Cy(3) = Cz0 / YL
    End Sub
    ''' <summary>
    ''' The file is read in the same order Button1 writes it: vertices 1 to 3, then Mesh, then Fsum.
    ''' A missing or unreadable file is ignored, and Mesh(1) = 0 then selects the 10 x 10 default.
    ''' </summary>
    Private Sub FEM3Dat5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Fx = DirOpen & "\FEM3Dat5.tmp"
        Try
            Dim FinY As New IO.StreamReader(Fx)
            For i = 1 To 3
                Xvert(i) = FinY.ReadLine
                YVert(i) = FinY.ReadLine
                ZVert(i) = FinY.ReadLine
            Next i
            Mesh(1) = FinY.ReadLine
            Mesh(2) = FinY.ReadLine
            For i = 1 To 3
                Fsum(i) = FinY.ReadLine
            Next i
            FinY.Close()
        Catch
        End Try
        If Mesh(1) = 0 Then
            '初期条件の設定
            Mesh(1) = 10
            Mesh(2) = 10
        End If
        'データ表示
        TextBox1.Text = Str(Xvert(1))
        TextBox2.Text = Str(YVert(1))
        TextBox3.Text = Str(ZVert(1))
        TextBox4.Text = Str(Xvert(2))
        TextBox5.Text = Str(YVert(2))
        TextBox6.Text = Str(ZVert(2))
        TextBox7.Text = Str(Xvert(3))
        TextBox8.Text = Str(YVert(3))
        TextBox9.Text = Str(ZVert(3))
        TextBox15.Text = Str(Mesh(1))
        TextBox16.Text = Str(Mesh(2))
        TextBox12.Text = Str(Fsum(1))
        TextBox13.Text = Str(Fsum(2))
        TextBox14.Text = Str(Fsum(3))
    End Sub

    ''' <summary>
    ''' The input is saved to the temp file before any calculation, so it is kept even if PlaneCheck
    ''' later rejects the points and the form stays open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定
        Dim i, kh As Integer
        SpecSet(kh)
        If kh >= 0 Then
            Dim FoutY As New IO.StreamWriter(Fx)
            For i = 1 To 3
                FoutY.WriteLine(Xvert(i))
                FoutY.WriteLine(YVert(i))
                FoutY.WriteLine(ZVert(i))
            Next i
            FoutY.WriteLine(Mesh(1))
            FoutY.WriteLine(Mesh(2))
            For i = 1 To 3
                FoutY.WriteLine(Fsum(i))
            Next i
            FoutY.Close()
            '計算処理
            MeshGene()
            '外郭面にない座標位置荷重の選択
            PlaneCheck(kh)
            '設定可能か否かをチェック
            If kh < 0 Then
                MsgBox("外郭面にない座標値点が設定されました！", , "座標エラー")
                Exit Sub
            End If
            'データを直接入力データファイルに書き込むか否かをチェック
            If MsgBox("新しい座標値荷重を入力データに追加しますか？", MsgBoxStyle.YesNo, "計算終了確認") = MsgBoxResult.Yes Then
                FADatSet2()
                MsgBox("新しい座標値荷重を入力データに追加しました。" & Cr & "入力データファイルへの保存が必要です!", , "矩形分布荷重の換算処理終了")
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without saving or changing any data.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
