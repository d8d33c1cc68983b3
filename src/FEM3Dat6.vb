''' <summary>
''' Turns a total load, entered as three components, into point loads spread over a roughly circular
''' patch of the structure, and appends them to the global point-load list. Three points are
''' entered: C is the patch centre, and A and B lie on its rim and set the two in-plane directions.
''' Button1_Click checks and saves the entries, then MeshGene runs XYPlane, DataSize, MeshCalcL,
''' PosTrans and ForceCalc in that order, each filling fields the next one reads. MeshCalcL splits
''' one eight-node element into MeshStd by MeshStd cells and gives each cell a share of the load in
''' proportion to its area. PlaneCheck must accept every resulting point before FADatSet2 may add
''' them.
''' </summary>
Public Class FEM3Dat6

    Dim Fx As String                '中間ファイル名
    Dim MeshStd As Integer          '分割数
    Dim Nfp As Integer              '座標位置荷重数
    ''' <summary>
    ''' Set by XYPlane to the length of CA, and used by MeshCalcL as the radius of the circle that
    ''' carries the element's eight nodes.
    ''' </summary>
    Dim Rlen As Single              '正方形面一辺長さ
    Dim Kat() As Integer            ' 要素形状区分
    Dim NNmesh(,) As Integer        '分割要素の各４～８節点番号
    Dim Npmesh() As Integer         '分割要素数（Ｋ）における辺区分（1--４角形要素、2--８角形要素）
    ''' <summary>
    ''' Each cell's area divided by the total, so after MeshCalcL the entries sum to 1.
    ''' </summary>
    Dim Aratio() As Single          '面積区分比　　(Nfp)
    ''' <summary>
    ''' Unit vectors along CA and CB, written by XYPlane and read by PosTrans; index 0 is unused.
    ''' </summary>
    Dim Cx(3) As Single, Cy(3) As Single  'X-Y単位長さ用座標変換係数
    Dim Fpoint(,) As Single         ' 各節点での合計荷重値荷重　（Nfp,3)
    Dim Fsum(3) As Single           '合計荷重　（x,y,z成分)
    Dim Xbuf() As Single, Ybuf() As Single  ' 一時記憶
    ''' <summary>
    ''' Cell centres in the plane's local coordinates, with the origin at point C.
    ''' </summary>
    Dim XPL() As Single, YPL() As Single    '領域内の任意点のX-Y座標　(Nfp)
    Dim Xfp() As Single, Yfp() As Single, Zfp() As Single  '各節点座標　（Nfp）
    ''' <summary>
    ''' Index 1 holds A, 2 holds B and 3 holds C, the centre that PosTrans adds back.
    ''' </summary>
    Dim Xset(3) As Single, Yset(3) As Single, Zset(3) As Single   ' 設定点A,B,CのX-Y-Z座標 (3)

    Private Sub AreaCalcPL(ByRef area As Single, xebuf() As Single, yebuf() As Single)
        '******************************************************
        '   *** 面積を求める　ＨＥ－８要素のヤコビアン ***
        '******************************************************
        ' 入力　：    Ngaus => Sub MeshCalcL で設定,値=3
        '             PosGaus()  => 同上
        '             WeightG()=> 同上
        '               xebuf(),yebuf()=> 呼び出し手続きで設定
        ' 出力 :    area=要素の面積
        '
        Dim i As Integer, j As Integer, KG As Integer
        Dim DJacobian As Single, DJ As Single, Gsi As Single, Eta As Single
        Dim Sbuf(8) As Single, Dsbuf(8) As Single, Dtbuf(8) As Single
        '
        area = 0
        KG = 0
        ' A 3 by 3 Gauss rule sums detJ times both weights. The weights in each direction sum to
        ' 2, so a parallelogram cell with constant Jacobian J gets 4J: a square of side 0.5 has J
        ' = 0.0625 and area 0.25.
        For i = 1 To Ngaus
            Gsi = PosGaus(i)
            For j = 1 To Ngaus
                Eta = PosGaus(j)
                ' KG numbers the nine Gauss points in row order; it serves only to name the point
                ' in JacobElem2DL's error message.
                KG = KG + 1
                '  ***  形状関数Ｎｉ(s,t)の値を求める  ***
                ShapeFunc2DL(Gsi, Eta, Sbuf, Dsbuf, Dtbuf)
                '  ***   ガウスの積分点でのヤコビアンを求める  ***
                JacobElem2DL(KG, DJacobian, xebuf, yebuf, Dsbuf, Dtbuf)
                DJ = DJacobian * WeightG(i) * WeightG(j)
                area = area + DJ
            Next j
        Next i
    End Sub

    Private Sub DataSize()
        ' Arrays are 1-based with slot 0 unused. This must run after MeshStd is known and before
        ' MeshCalcL writes XPL and Aratio.
        Nfp = MeshStd * MeshStd
        ReDim Aratio(Nfp)
        ReDim Fpoint(Nfp, 3)
        ReDim XPL(Nfp), YPL(Nfp)
        ReDim Xfp(Nfp), Yfp(Nfp), Zfp(Nfp)
    End Sub

    Private Sub Debug1(dj As Single, xeb() As Single, yeb() As Single)
        Dim i As Integer
        Dim cFile As String, mess As String, sBuf As String
        '
        'ログファイル名の作成設定
        cFile = DirOpen & "\FEM3Dat6debug1.dat"
        '
        '「新しいテキスト」を書き込む。
        Dim sw As New System.IO.StreamWriter(cFile)
        '
        '書き込むテキストを作成する。
        mess = "区分面積,  " & Str(dj)
        sw.WriteLine(mess)
        '
        mess = "区分節点（No.、X、Y）"
        sw.WriteLine(mess)
        '
        For i = 1 To 8
            sBuf = Str(i)
            sBuf = sBuf & ",  " & Str(xeb(i))
            sBuf = sBuf & ",  " & Str(yeb(i))
            sw.WriteLine(sBuf)
        Next i
        '
        '閉じる
        sw.Close()
        System.Diagnostics.Debugger.Break()
    End Sub

    Private Sub Debug2()
        Dim i As Integer
        Dim cFile As String, mess As String, sBuf As String
        '
        'ログファイル名の作成設定
        cFile = DirOpen & "\FEM3Dat6debug2.dat"
        '
        '「新しいテキスト」を書き込む。
        Dim sw As New System.IO.StreamWriter(cFile)
        '
        '書き込むテキストを作成する。
        mess = "全体座標値（No.、X、Y、Z）"
        sw.WriteLine(mess)
        '
        For i = 1 To Nfp
            sBuf = Str(i)
            sBuf = sBuf & ",  " & Str(Xfp(i))
            sBuf = sBuf & ",  " & Str(Yfp(i))
            sBuf = sBuf & ",  " & Str(Zfp(i))
            sw.WriteLine(sBuf)
        Next i
        '
        '閉じる
        sw.Close()
        System.Diagnostics.Debugger.Break()
    End Sub

    Private Sub FADatSet2()
        Dim i As Integer, j As Integer, k As Integer
        '***********************************************************
        '*    入力データセット---集中荷重・座標位置荷重
        '***********************************************************
        Dim XFABuf() As Single, YFABuf() As Single, ZFABuf() As Single
        Dim ForceBuf(,) As Single
        '
        k = NforceA
        ReDim XFABuf(NforceA)
        ReDim YFABuf(NforceA)
        ReDim ZFABuf(NforceA)
        ReDim ForceBuf(NforceA, Ndim)
        For i = 1 To NforceA
            XFABuf(i) = XFA(i)
            YFABuf(i) = YFA(i)
            ZFABuf(i) = ZFA(i)
            For j = 1 To Ndim
                ForceBuf(i, j) = ForceA(i, j)
            Next j
        Next i
        ' For example, 2 existing loads and Nfp = 25 give 27, and the new loads fill slots 3 to
        ' 27.
        NforceA = NforceA + Nfp
        ' ReDim without Preserve clears the arrays, which is why the old entries were copied into
        ' the buffers first.
        ReDim XFA(NforceA)
        ReDim YFA(NforceA)
        ReDim ZFA(NforceA)
        ReDim ForceA(NforceA, Ndim)
        For i = 1 To k
            XFA(i) = XFABuf(i)
            YFA(i) = YFABuf(i)
            ZFA(i) = ZFABuf(i)
            For j = 1 To Ndim
                ForceA(i, j) = ForceBuf(i, j)
            Next j
        Next i
        For i = 1 To Nfp
            k = k + 1
            XFA(k) = Xfp(i)
            YFA(k) = Yfp(i)
            ZFA(k) = Zfp(i)
            For j = 1 To Ndim
                ForceA(k, j) = Fpoint(i, j)
            Next j
        Next i
    End Sub
    Private Sub ForceCalc()
        Dim i As Integer, j As Integer
        For i = 1 To Nfp
            For j = 1 To 3
                ' With MeshStd = 2 the four cells are rotated copies of one another, so each ratio
                ' is 0.25. A total of (0, 0, -100) then puts (0, 0, -25) on each point.
                Fpoint(i, j) = Fsum(j) * Aratio(i)
            Next j
        Next i
    End Sub

    Private Sub JacobElem2DL(kg As Integer, ByRef dj As Single, xeb() As Single, yeb() As Single, _
        dsb() As Single, dtb() As Single)
        '=============================================================
        '*** 要素Ｋ４およびＫ８の 局所偏微係数Ｎ(s,t)とガウス点ごと Jacobiアン ***
        '=============================================================
        Dim i As Integer
        Dim DJ_1 As Single, DJ_2 As Single, DJ_3 As Single, DJ_4 As Single
        '   入力　：kg=> ガウス点番号
        '           xeb,yeb()=>要素の節点座標
        '           dsb(),dtb()=> Ds(),Dt()と等価
        '   出力  ：dj=> ヤコビアン値
        '
        DJ_1 = 0
        DJ_2 = 0
        DJ_3 = 0
        DJ_4 = 0
        ' DJ_1 to DJ_4 are dx/ds, dy/ds, dx/dt and dy/dt, built from the node coordinates and the
        ' shape-function derivatives. dj is the determinant of that 2 by 2 matrix.
        For i = 1 To 8
            DJ_1 = DJ_1 + dsb(i) * xeb(i)
            DJ_2 = DJ_2 + dsb(i) * yeb(i)
            DJ_3 = DJ_3 + dtb(i) * xeb(i)
            DJ_4 = DJ_4 + dtb(i) * yeb(i)
        Next i
        dj = DJ_1 * DJ_4 - DJ_2 * DJ_3

        ' Cell nodes run counterclockwise in both s-t and x-y, so a sound cell gives a positive
        ' value. Zero or less means a collapsed or inverted cell; the cell is dumped through
        ' Debug1 and End then stops the whole program.
        If dj <= 0 Then
            Call Debug1(dj, xeb, yeb)
            MsgBox("分割区分の（ガウス点" + LTrim(Str(kg)) + "）でヤコビアン面積が負か０になりました。", , "計算実行エラー")
            End
        End If
    End Sub
    Private Sub MeshCalcL()
        Dim KP As Integer, i As Integer, j As Integer, k As Integer, Ks As Integer
        Dim Area As Single, Asum As Single, Dlen As Single
        Dim SL As Single, St As Single, SR As Single, TL As Single, Tt As Single, TR As Single
        Dim Srr As Single, Stt As Single, Xcen As Single, Ycen As Single, H As Single
        Dim Xebuf(8) As Single, Yebuf(8) As Single
        Dim CXbuf As Single, CYbuf As Single
        '
        '***  ガウス積分定数と８節点要素の節点座標の設定  ***
        Ngaus = 3
        ' These are the standard three-point Gauss-Legendre points, ±√0.6, with weights 5/9 and
        ' 8/9.
        PosGaus(3) = 0.7745967
        PosGaus(1) = -PosGaus(3)
        PosGaus(2) = 0
        WeightG(1) = 0.5555556
        WeightG(3) = WeightG(1)
        WeightG(2) = 0.8888889
        H = 0.7071 * Rlen
        ' The s-t corners (-1,-1), (1,-1), (1,1) and (-1,1) of nodes 1, 3, 5 and 7 map to
        ' (Rlen,0), (0,Rlen), (-Rlen,0) and (0,-Rlen). The even nodes sit at 45 degrees with H ≈
        ' Rlen/√2, so all eight lie on a circle of radius Rlen about the origin.
        XE(1) = Rlen : YE(1) = 0
        XE(2) = H : YE(2) = H
        XE(3) = 0 : YE(3) = Rlen
        XE(4) = -H : YE(4) = H
        XE(5) = -Rlen : YE(5) = 0
        XE(6) = -H : YE(6) = -H
        XE(7) = 0 : YE(7) = -Rlen
        XE(8) = H : YE(8) = -H

        Asum = 0
        KP = 0
        ' Each cell spans Dlen in s and t. With MeshStd = 5, Dlen = 0.4 and the first cell runs
        ' from -1 to -0.6 with its midpoint at -0.8.
        Dlen = 2 / MeshStd
        For j = 1 To MeshStd
            SL = -1 + (j - 1) * Dlen
            St = SL + 0.5 * Dlen
            SR = -1 + j * Dlen
            For i = 1 To MeshStd
                TL = -1 + (i - 1) * Dlen
                Tt = TL + 0.5 * Dlen
                TR = -1 + i * Dlen
                ' The cell's eight points follow the same counterclockwise node order as
                ' ShapeFunc2D, corners at odd k and midsides at even k. This lets the same
                ' functions act again inside each cell.
                For k = 1 To 8
                    Select Case k
                        Case 1
                            Srr = SL : Stt = TL
                        Case 2
                            Srr = St : Stt = TL
                        Case 3
                            Srr = SR : Stt = TL
                        Case 4
                            Srr = SR : Stt = Tt
                        Case 5
                            Srr = SR : Stt = TR
                        Case 6
                            Srr = St : Stt = TR
                        Case 7
                            Srr = SL : Stt = TR
                        Case 8
                            Srr = SL : Stt = Tt
                    End Select
                    ' *** ＳとＴの各小区分点での形状関数の値計算
                    ShapeFunc2D(Srr, Stt)
                    '  *** 小区分点の全体XY座標位置を求める
                    CXbuf = 0
                    CYbuf = 0
                    For Ks = 1 To 8
                        CXbuf = CXbuf + XE(Ks) * Shape(Ks)
                        CYbuf = CYbuf + YE(Ks) * Shape(Ks)
                    Next Ks
                    Xebuf(k) = CXbuf
                    Yebuf(k) = CYbuf
                Next k
                ' *** 小区分の中心点の全体XY座標を求める
                Xcen = 0
                Ycen = 0
                For k = 1 To 8
                    ' These are the shape function values at the cell centre (0,0): corners (odd k)
                    ' -0.25 and midsides 0.5. The weights sum to 1, so for a straight-sided cell the
                    ' result is the average of its corners.
                    If k Mod 2 = 0 Then
                        H = 0.5
                    Else
                        H = -0.25
                    End If
                    Xcen = Xcen + H * Xebuf(k)
                    Ycen = Ycen + H * Yebuf(k)
                Next k
                '
                KP = KP + 1
                XPL(KP) = Xcen
                YPL(KP) = Ycen
                ' *** 要素の面積を求める
                Call AreaCalcPL(Area, Xebuf, Yebuf)
                Aratio(KP) = Area
                '
                Asum = Asum + Area
            Next i
        Next j
        '
        H = 0
        ' Asum is positive, because every Gauss point passed the Jacobian check, so the division
        ' is defined and the ratios sum to 1.
        For i = 1 To Nfp
            Aratio(i) = Aratio(i) / Asum
            H = H + Aratio(i)
        Next i
    End Sub

    Private Sub MeshGene(ByRef kh As Integer)
        ' *** 外郭座標平面の設定
        Call XYPlane(kh)
        ' On a bad A-B-C layout the form closes, and the negative kh makes Button1_Click stop as
        ' well.
        If kh < 0 Then
            Close()
            Exit Sub
        End If
        '  *** データサイズの設定
        Call DataSize()
        ' *** メッシュ計算---４角形要素
        Call MeshCalcL()
        '  *** 外郭平面上の座標点の三次元座標位置の変換
        Call PosTrans()
        '  *** 座標位置荷重値の計算
        Call ForceCalc()
    End Sub
    Private Sub PlaneCheck(ByRef kh As Integer)
        Dim i As Integer, ke As Integer, rx As Single, ry As Single, rz As Single
        ' *** 構造外形要素チェック
        ReDim KdrawElem(Nelem)  '要素表示座標点フラグ
        kh = 0
        For i = 1 To Nelem
            KdrawElem(i) = 1
        Next i
        Call AxisCheck(1, Nelem, Rlenmax, AxisMax, AxisMin, Xdata, Ydata, Zdata)
        ' EpsL is set to 1e-5 of the Rlenmax that AxisCheck returns.
        EpsL = Rlenmax * 1.0E-05
        CInc = 3.0
        CRed = 0.2
        ' *** 荷重座標点のチェック
        For i = 1 To Nfp
            ' The check stops at the first point for which ElemFA returns ke = 0. Nothing has been
            ' appended yet, because FADatSet2 runs only after this check passes.
            Call ElemFA(ke, rx, ry, rz, Xfp(i), Yfp(i), Zfp(i))
            If ke = 0 Then
                MsgBox("座標位置荷重の座標が構造外にあります！", , "データエラー")
                kh = -1
                Exit Sub
            End If
        Next i
    End Sub

    Private Sub PosTrans()
        Dim i As Integer
        '         *** 各節点座標値の全体デカルト座標系への変換
        Dim Xcod As Single, Ycod As Single, Zcod As Single
        For i = 1 To Nfp
            ' Point = C + XPL·unit(CA) + YPL·unit(CB). Local (Rlen, 0) lands on A, (0, Rlen) on B,
            ' and the origin on C.
            Xcod = XPL(i) * Cx(1) + YPL(i) * Cy(1)
            Ycod = XPL(i) * Cx(2) + YPL(i) * Cy(2)
            Zcod = XPL(i) * Cx(3) + YPL(i) * Cy(3)
            Xfp(i) = Xcod + Xset(3)
            Yfp(i) = Ycod + Yset(3)
            Zfp(i) = Zcod + Zset(3)
        Next i
    End Sub

    ''' <summary>
    ''' Eight-node serendipity shape functions and their s and t derivatives, written into the
    ''' shared arrays Shape, Ds and Dt. Node 1 sits at (-1,-1), so at that point Shape(1) = 1 and
    ''' all other values are 0.
    ''' </summary>
    Public Sub ShapeFunc2D(s As Single, t As Single)
        Dim ss As Single, tt As Single, sa As Single, ta As Single, St As Single, Sd As Single, Td As Single, S2t As Single
        '
        ' *** 形状関数Ｎｉ(s,t)の値を求める
        ss = 2 * s : tt = 2 * t : sa = s * s : ta = t * t : St = s * t : Sd = sa * t : Td = s * ta : S2t = 2 * St
        '
        Shape(1) = (-1 + St + sa + ta - Sd - Td) / 4
        Shape(2) = (1 - t - sa + Sd) / 2
        Shape(3) = (-1 - St + sa + ta - Sd + Td) / 4
        Shape(4) = (1 + s - ta - Td) / 2
        Shape(5) = (-1 + St + sa + ta + Sd + Td) / 4
        Shape(6) = (1 + t - sa - Sd) / 2
        Shape(7) = (-1 - St + sa + ta + Sd - Td) / 4
        Shape(8) = (1 - s - ta + Td) / 2
        ' *** 偏微係数Ｄs(i)を求める
        Ds(1) = (t + ss - S2t - ta) / 4
        Ds(2) = -s + St
        Ds(3) = (-t + ss - S2t + ta) / 4
        Ds(4) = (1 - ta) / 2
        Ds(5) = (t + ss + S2t + ta) / 4
        Ds(6) = -s - St
        Ds(7) = (-t + ss + S2t - ta) / 4
        Ds(8) = (-1 + ta) / 2
        ' *** 偏微係数Ｄt(i)を求める
        Dt(1) = (s + tt - sa - S2t) / 4
        Dt(2) = (-1 + sa) / 2
        Dt(3) = (-s + tt - sa + S2t) / 4
        Dt(4) = -t - St
        Dt(5) = (s + tt + sa + S2t) / 4
        Dt(6) = (1 - sa) / 2
        Dt(7) = (-s + tt + sa - S2t) / 4
        Dt(8) = -t + St
    End Sub

    ''' <summary>
    ''' Uses the same formulas as ShapeFunc2D but fills the caller's buffers. The formulas are
    ''' polynomials, so they also give values for s and t outside -1 to 1.
    ''' </summary>
    Public Sub ShapeFunc2DL(s As Single, t As Single, ByRef shb() As Single, ByRef dsb() As Single, ByRef dtb() As Single)
        Dim ss As Single, tt As Single, sa As Single, ta As Single, St As Single, Sd As Single, Td As Single, S2t As Single
        '===========================================================================
        '*** ４角形要素の場合（要素からはみ出ても)要素座標(s,t)での形状関数 Ｎ(s,t)の値を求める
        '===========================================================================
        '
        '　入力　：s, t -- 要素座標
        '　出力　：shb();dsb();dtb() -- 形状関数 Ｎ(s,t),偏微分  Ds(),Dt()と等価
        ' *** 形状関数Ｎｉ(s,t)の値を求める
        ss = 2 * s : tt = 2 * t : sa = s * s : ta = t * t : St = s * t : Sd = sa * t : Td = s * ta : S2t = 2 * St
        '
        shb(1) = (-1 + St + sa + ta - Sd - Td) / 4
        shb(2) = (1 - t - sa + Sd) / 2
        shb(3) = (-1 - St + sa + ta - Sd + Td) / 4
        shb(4) = (1 + s - ta - Td) / 2
        shb(5) = (-1 + St + sa + ta + Sd + Td) / 4
        shb(6) = (1 + t - sa - Sd) / 2
        shb(7) = (-1 - St + sa + ta + Sd - Td) / 4
        shb(8) = (1 - s - ta + Td) / 2
        ' *** 偏微係数Ｄs(i)を求める
        dsb(1) = (t + ss - S2t - ta) / 4
        dsb(2) = -s + St
        dsb(3) = (-t + ss - S2t + ta) / 4
        dsb(4) = (1 - ta) / 2
        dsb(5) = (t + ss + S2t + ta) / 4
        dsb(6) = -s - St
        dsb(7) = (-t + ss + S2t - ta) / 4
        dsb(8) = (-1 + ta) / 2
        ' *** 偏微係数Ｄt(i)を求める
        dtb(1) = (s + tt - sa - S2t) / 4
        dtb(2) = (-1 + sa) / 2
        dtb(3) = (-s + tt - sa + S2t) / 4
        dtb(4) = -t - St
        dtb(5) = (s + tt + sa + S2t) / 4
        dtb(6) = (1 - sa) / 2
        dtb(7) = (-s + tt + sa - S2t) / 4
        dtb(8) = -t + St
    End Sub
    Private Sub SpecSet(ByRef kh As Integer)
    '**************************************************************
    '     ＊＊＊　外形部材数値の設定　＊＊＊　　　　（３節点Ｕ）
    '***************************************************************
        Xset(1) = Val(TextBox1.Text)
        Yset(1) = Val(TextBox2.Text)
        Zset(1) = Val(TextBox3.Text)
        Xset(2) = Val(TextBox4.Text)
        Yset(2) = Val(TextBox5.Text)
        Zset(2) = Val(TextBox6.Text)
        Xset(3) = Val(TextBox7.Text)
        Yset(3) = Val(TextBox8.Text)
        Zset(3) = Val(TextBox9.Text)
        ' CInt rounds the value, so 2.6 becomes 3.
        MeshStd = CInt(Val(TextBox15.Text))
        Fsum(1) = Val(TextBox12.Text)
        Fsum(2) = Val(TextBox13.Text)
        Fsum(3) = Val(TextBox14.Text)

        kh = 0
        ' A mesh count of zero or less would leave no cells and make the step 2/MeshStd undefined
        ' in MeshCalcL.
        If MeshStd <= 0 Then
            MsgBox("分割数が間違っています！", , "データエラー")
            kh = -1
        End If

    End Sub

    Private Sub XYPlane(ByRef kh As Integer)
    '*****************************************************************
    '*    座標値（三次元）---正方形面座標表示数値について （３節点Ｕ）
    '*****************************************************************
        Dim R12 As Single, R13 As Single
        Dim Rx12 As Single
        Dim x As Single, y As Single, z As Single
        ' The unit vector from C to A becomes the local x direction; the one from C to B, below,
        ' becomes local y.
        x = Xset(1) - Xset(3)
        y = Yset(1) - Yset(3)
        z = Zset(1) - Zset(3)
        R12 = Math.Sqrt(x * x + y * y + z * z)
        Cx(1) = x / R12 : Cx(2) = y / R12 : Cx(3) = z / R12
        x = Xset(2) - Xset(3)
        y = Yset(2) - Yset(3)
        z = Zset(2) - Zset(3)
        R13 = Math.Sqrt(x * x + y * y + z * z)
        Cy(1) = x / R13 : Cy(2) = y / R13 : Cy(3) = z / R13
        kh = 0
        ' Only the lengths of CA and CB are compared, relative to CA: 10 and 10.0005 differ by
        ' 0.00005 and pass. PosTrans uses CA as local x and CB as local y, so the mapped region
        ' keeps its shape only when the two directions are perpendicular. A on C (every field 0,
        ' say) leaves no length to compare with and is refused as well.
        Rx12 = Math.Abs(R12 - R13) / R12
        If Rx12 > 0.0001 Or R12 = 0 Then
            MsgBox("点座標が正しく設定されていません！", , "設定エラー")
            kh = -1
            Exit Sub
        Else
            ' Rlen becomes the patch radius, so A and B lie on the rim of the patch and C is its
            ' centre.
            Rlen = R12
        End If
    End Sub

    Private Sub FEM3Dat6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        '***********************************************************************
        '***       参照データ更新
        '***********************************************************************
        'ファイルパス設定
        Fx = DirOpen & "\FEM3Dat6.tmp"
        'ファイルをオープンできるかテストしてみる。
        Try
            '「新しいテキスト」を読み込む。
            Dim sr As New System.IO.StreamReader(Fx)
            '
            For i = 1 To 3
                ' Each line is converted implicitly to Single. A missing file or a bad line jumps
                ' to the empty Catch, which keeps whatever values were already read.
                Xset(i) = sr.ReadLine()
                Yset(i) = sr.ReadLine()
                Zset(i) = sr.ReadLine()
            Next i
            MeshStd = sr.ReadLine()
            For i = 1 To 3
                Fsum(i) = sr.ReadLine()
            Next i
            sr.Close()
        Catch
        End Try
        ' This default also covers a failed or absent file.
        If MeshStd = 0 Then
            MeshStd = 5
        End If
        '***********************************************************************
        '***       現状データ表示
        '***********************************************************************
        TextBox1.Text = Str(Xset(1))
        TextBox2.Text = Str(Yset(1))
        TextBox3.Text = Str(Zset(1))
        TextBox4.Text = Str(Xset(2))
        TextBox5.Text = Str(Yset(2))
        TextBox6.Text = Str(Zset(2))
        TextBox7.Text = Str(Xset(3))
        TextBox8.Text = Str(Yset(3))
        TextBox9.Text = Str(Zset(3))
        TextBox15.Text = Str(MeshStd)
        TextBox12.Text = Str(Fsum(1))
        TextBox13.Text = Str(Fsum(2))
        TextBox14.Text = Str(Fsum(3))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim kh As Integer
        Dim i As Integer

        Call SpecSet(kh)
        If kh < 0 Then Exit Sub
        '***********************************************************************
        '***       中間ファイル保存
        '***********************************************************************
        '「新しいテキスト」を書き込む。
        Dim sw As New System.IO.StreamWriter(Fx)
        'テキストを書き込む。
        For i = 1 To 3
            sw.WriteLine(Xset(i))
            sw.WriteLine(Yset(i))
            sw.WriteLine(Zset(i))
        Next i
        sw.WriteLine(MeshStd)
        For i = 1 To 3
            sw.WriteLine(Fsum(i))
        Next
        '閉じる
        sw.Close()
        '
        '荷重座標位置設定
        Call MeshGene(kh)
        If kh < 0 Then Exit Sub
        '座標位置荷重座標設定確認
        Call PlaneCheck(kh)
        If kh < 0 Then
            MsgBox("外郭面にない座標値点が設定されました！", , "座標エラー")
            Exit Sub
        End If
        '荷重座標位置設定の終了
        Dim result As MsgBoxResult
        ' Answering No closes the form without touching the global load arrays.
        result = MsgBox("新しい座標値荷重を入力データに追加しますか？", MsgBoxStyle.YesNo, "計算終了確認")
        If result = MsgBoxResult.Yes Then
            '入力データ更新
            Call FADatSet2()
            MsgBox("新しい座標値荷重を入力データに追加しました。" & Cr & "入力データファイルへの保存が必要です!", , "矩形分布荷重の換算処理終了")
        End If
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
