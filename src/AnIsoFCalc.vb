''' <summary>
''' The analysis: orthotropic linear elastic solid of 20-node hexahedra. CalcStart runs it for the
''' model in AnIsoFCom and writes the result file; the 計算開始 button calls it (KindBatch = 0), and
''' the batch form calls the same routine on a form it does not show (KindBatch = 1).
''' </summary>
Public Class AnIsoFCalc

    Dim Neq As Integer              '全自由度数（3×節点数）
    Dim Ntop() As Integer           '各列のスカイライン最上行
    Dim Ndiag() As Integer          '各列の対角項の格納位置
    Dim Skyk() As Double            '全体剛性マトリックス（スカイライン格納、上三角）
    Friend Fload() As Double        '全体荷重ベクトル（組み立てたまま保持）
    Dim Udisp() As Double           '右辺ベクトル→節点変位
    Dim Kfix() As Integer           '自由度の拘束（1:固定）
    Dim Ufix() As Double            '強制変位
    Dim Dmat(6, 6) As Double        '弾性マトリックス
    Dim Bmat(6, 60) As Double       'ひずみ－変位マトリックス
    Dim DetJ As Double              'ヤコビアン
    Dim Sigma(,) As Double          '節点応力（節点, 1～6:応力成分 7:ミーゼス応力）

    ''' <summary>
    ''' Runs the whole analysis on the model in AnIsoFCom and writes FileName(Fm) &amp; "R.dat".
    ''' kres: 0 done; -1 data faults (DataCheck); -2 supports not enough; -3 no result file written.
    ''' Every step and the outcome go to TextBox1 as lines. A message box shows a fault only when
    ''' KindBatch = 0, and only then may a file dialog ask the result file's name.
    ''' </summary>
    Public Sub CalcStart(ByRef kres As Integer)
        Dim KRes2 As Integer
        TextBox1.Text = ""
        kres = 0
        MessOut("タイトル：" & Title)
        '***  データチェック  ***
        MessOut("データチェック")
        Call DataCheck(0, KRes2)
        If KRes2 > 0 Then
            CalcError("データに" & LTrim(Str(KRes2)) & "個のエラーがあります。データチェックを実行してください。", -1, kres)
            Exit Sub
        End If
        ' DataCheck が設定済み：ガウス積分定数（３点）、KdrawElem・EpsL・CInc・CRed（ElemFA 用）。
        ' 誤りがなければ、ガウス点のヤコビアンは正で、座標位置荷重はどれかの要素内にある
        '***  剛性マトリックスと物体力  ***
        MessOut("剛性マトリックスの作成")
        Call SkylineSet()
        Call StiffCalc()
        '***  荷重  ***
        MessOut("荷重ベクトルの作成")
        Call ForceSet()
        Call SpringSet()
        '***  拘束条件  ***
        MessOut("拘束条件の設定")
        Call BoundSet()
        '***  連立方程式の解法  ***
        MessOut("連立方程式の解法（自由度数" & Str(Neq) & "）")
        Call SkySolve(kres)
        If kres < 0 Then Exit Sub
        '***  応力  ***
        MessOut("応力の計算")
        Call StressCalc()
        '***  結果ファイル  ***
        Call ResultOut(kres)
    End Sub

    ''' <summary>
    ''' Puts the failure on TextBox1 (and in a message box when KindBatch = 0) and sets kres.
    ''' </summary>
    Private Sub CalcError(mess As String, code As Integer, ByRef kres As Integer)
        kres = code
        MessOut(mess)
        MessOut("計算を中止しました。")
        If KindBatch = 0 Then MsgBox(mess, MsgBoxStyle.OkOnly, "計算エラー")
    End Sub

    Private Sub MessOut(mess As String)
        TextBox1.Text = TextBox1.Text & mess & vbCrLf
        If KindBatch = 0 Then
            TextBox1.SelectionStart = TextBox1.TextLength
            TextBox1.ScrollToCaret()
            TextBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The strain-displacement matrix of element ie at (r, s, t) into Bmat(1..6, 1..60), with DetJ.
    ''' Shape holds the shape functions there afterwards.
    ''' </summary>
    Private Sub BmatSet(ie As Integer, r As Single, s As Single, t As Single)
        Dim j As Integer, k As Integer, n As Integer
        Dim Aj(3, 3) As Double, Ai(3, 3) As Double, Dx As Double, Dy As Double, Dz As Double
        '
        Call ShapeFunc3D(r, s, t)
        '  ***  ヤコビアンマトリックス（行：r,s,t  列：x,y,z）  ***
        For k = 1 To 20
            n = NNelem(ie, k)
            Aj(1, 1) += Dr(k) * Xdata(n) : Aj(1, 2) += Dr(k) * Ydata(n) : Aj(1, 3) += Dr(k) * Zdata(n)
            Aj(2, 1) += Ds(k) * Xdata(n) : Aj(2, 2) += Ds(k) * Ydata(n) : Aj(2, 3) += Ds(k) * Zdata(n)
            Aj(3, 1) += Dt(k) * Xdata(n) : Aj(3, 2) += Dt(k) * Ydata(n) : Aj(3, 3) += Dt(k) * Zdata(n)
        Next k
        Call MatInv3(Aj, Ai, DetJ)
        '  ***  Ｂマトリックス（ひずみ順 εx,εy,εz,γxy,γyz,γzx）  ***
        For k = 1 To 20
            Dx = Ai(1, 1) * Dr(k) + Ai(1, 2) * Ds(k) + Ai(1, 3) * Dt(k)
            Dy = Ai(2, 1) * Dr(k) + Ai(2, 2) * Ds(k) + Ai(2, 3) * Dt(k)
            Dz = Ai(3, 1) * Dr(k) + Ai(3, 2) * Ds(k) + Ai(3, 3) * Dt(k)
            j = 3 * (k - 1)
            Bmat(1, j + 1) = Dx : Bmat(1, j + 2) = 0 : Bmat(1, j + 3) = 0
            Bmat(2, j + 1) = 0 : Bmat(2, j + 2) = Dy : Bmat(2, j + 3) = 0
            Bmat(3, j + 1) = 0 : Bmat(3, j + 2) = 0 : Bmat(3, j + 3) = Dz
            Bmat(4, j + 1) = Dy : Bmat(4, j + 2) = Dx : Bmat(4, j + 3) = 0
            Bmat(5, j + 1) = 0 : Bmat(5, j + 2) = Dz : Bmat(5, j + 3) = Dy
            Bmat(6, j + 1) = Dz : Bmat(6, j + 2) = 0 : Bmat(6, j + 3) = Dx
        Next k
    End Sub

    ''' <summary>
    ''' Solves the factorised skyline system: BoundSet has put the right-hand side in Udisp, and the
    ''' displacements replace it. A pivot of 0 or less (relative to its diagonal) means the model
    ''' can still move: kres = -2.
    ''' </summary>
    Private Sub SkySolve(ByRef kres As Integer)
        Dim i As Integer, j As Integer, k As Integer, km As Integer, ij As Integer, ii As Integer
        Dim s As Double, g As Double, d As Double, kjj As Double
        '
        '  ***  ＬＤＬｔ分解（列ごと）  ***
        For j = 1 To Neq
            kjj = Skyk(Ndiag(j))
            ij = Ndiag(j) - j
            For i = Ntop(j) + 1 To j - 1
                km = Math.Max(Ntop(i), Ntop(j))
                ii = Ndiag(i) - i
                s = 0
                For k = km To i - 1
                    s += Skyk(ii + k) * Skyk(ij + k)
                Next k
                Skyk(ij + i) -= s
            Next i
            d = kjj
            For i = Ntop(j) To j - 1
                g = Skyk(ij + i)
                Skyk(ij + i) = g / Skyk(Ndiag(i))
                d -= Skyk(ij + i) * g
            Next i
            If d <= Math.Abs(kjj) * 1.0E-10 Then
                CalcError("拘束条件が不足しています！（節点" & Str((j - 1) \ 3 + 1) & " の" & Mid("XYZ", (j - 1) Mod 3 + 1, 1) &
                          "方向で剛性行列の対角項が０以下になりました）", -2, kres)
                Exit Sub
            End If
            Skyk(Ndiag(j)) = d
        Next j
        '  ***  前進消去と後退代入  ***
        For j = 1 To Neq
            s = 0
            For i = Ntop(j) To j - 1
                s += Skyk(Ndiag(j) - j + i) * Udisp(i)
            Next i
            Udisp(j) -= s
        Next j
        For j = 1 To Neq
            Udisp(j) /= Skyk(Ndiag(j))
        Next j
        For j = Neq To 1 Step -1
            For i = Ntop(j) To j - 1
                Udisp(i) -= Skyk(Ndiag(j) - j + i) * Udisp(j)
            Next i
        Next j
    End Sub

    ''' <summary>
    ''' Marks the restrained DOFs (node restraints, then the 8 nodes of each restrained face) and
    ''' puts the forced displacements in exactly: K(i,p)·up moves to the right-hand side, row and
    ''' column p are cleared, and K(p,p) = 1 with up on the right.
    ''' </summary>
    Private Sub BoundSet()
        Dim i As Integer, j As Integer, k As Integer, ip As Integer, ij As Integer
        '
        ReDim Kfix(Neq), Ufix(Neq), Udisp(Neq)
        For i = 1 To NboundP
            For j = 1 To 3
                If JdirectP(i, j) = 1 Then
                    ip = 3 * (NrestP(i) - 1) + j
                    Kfix(ip) = 1
                    Ufix(ip) = VdirectP(i, j)
                End If
            Next j
        Next i
        For i = 1 To NboundS
            For k = 1 To 8
                For j = 1 To 3
                    If JdirectS(i, j) = 1 Then
                        ip = 3 * (NNelem(KBsurf(i, 1), FaceNode(KBsurf(i, 2), k)) - 1) + j
                        Kfix(ip) = 1
                        Ufix(ip) = VdirectS(i, j)
                    End If
                Next j
            Next k
        Next i
        '  ***  既知変位の右辺への移項  ***
        For i = 1 To Neq
            Udisp(i) = Fload(i)
        Next i
        For j = 1 To Neq
            For i = Ntop(j) To j - 1
                If Kfix(i) = 1 Or Kfix(j) = 1 Then
                    ij = Ndiag(j) - j + i
                    If Kfix(i) = 0 Then Udisp(i) -= Skyk(ij) * Ufix(j)
                    If Kfix(j) = 0 Then Udisp(j) -= Skyk(ij) * Ufix(i)
                    Skyk(ij) = 0
                End If
            Next i
        Next j
        For j = 1 To Neq
            If Kfix(j) = 1 Then
                Skyk(Ndiag(j)) = 1
                Udisp(j) = Ufix(j)
            End If
        Next j
    End Sub

    ''' <summary>
    ''' D of material m: the inverse of the orthotropic compliance (normal part by
    ''' cofactors, shear terms Gxy, Gyz, Gzx).
    ''' </summary>
    Private Sub DmatSet(m As Integer)
        Dim Sc(3, 3) As Double, Det As Double
        '
        Sc(1, 1) = 1 / EJoung(m, 1) : Sc(2, 2) = 1 / EJoung(m, 2) : Sc(3, 3) = 1 / EJoung(m, 3)
        Sc(1, 2) = -Rnyu(m, 1) / EJoung(m, 1) : Sc(2, 1) = Sc(1, 2)
        Sc(2, 3) = -Rnyu(m, 2) / EJoung(m, 2) : Sc(3, 2) = Sc(2, 3)
        Sc(1, 3) = -Rnyu(m, 3) / EJoung(m, 3) : Sc(3, 1) = Sc(1, 3)
        Array.Clear(Dmat, 0, Dmat.Length)
        Call MatInv3(Sc, Dmat, Det)
        Dmat(4, 4) = Gshear(m, 1)
        Dmat(5, 5) = Gshear(m, 2)
        Dmat(6, 6) = Gshear(m, 3)
    End Sub

    ''' <summary>
    ''' Nodal forces, loads at coordinates (ElemFA, then shared by Shape(1..20)) and surface
    ''' pressures (3×3 Gauss on the face's 8 nodes, traction = -Pnorm × (dx/ds × dx/dt)) into Fload.
    ''' </summary>
    Private Sub ForceSet()
        Dim i As Integer, j As Integer, k As Integer, n As Integer, ie As Integer, ke As Integer, ig As Integer, jg As Integer
        Dim r As Single, s As Single, t As Single
        Dim Va(3) As Double, Vb(3) As Double, Wn As Double
        '
        '  ***  節点荷重  ***
        For i = 1 To Nforce
            For j = 1 To 3
                Fload(3 * (KPforce(i) - 1) + j) += Force(i, j)
            Next j
        Next i
        '  ***  座標位置荷重  ***
        For i = 1 To NforceA
            Call ElemFA(ke, r, s, t, XFA(i), YFA(i), ZFA(i))
            Call ShapeFunc3D(r, s, t)
            For k = 1 To 20
                For j = 1 To 3
                    Fload(3 * (NNelem(ke, k) - 1) + j) += Shape(k) * ForceA(i, j)
                Next j
            Next k
        Next i
        '  ***  表面分布荷重（面の８節点、３×３ガウス積分）  ***
        For i = 1 To Nsurf
            ie = KPsurf(i, 1)
            For ig = 1 To Ngaus
                For jg = 1 To Ngaus
                    FEM3Dat6.ShapeFunc2D(PosGaus(ig), PosGaus(jg))
                    Array.Clear(Va, 0, 4) : Array.Clear(Vb, 0, 4)
                    For k = 1 To 8
                        n = NNelem(ie, FaceNode(KPsurf(i, 2), k))
                        Va(1) += Ds(k) * Xdata(n) : Va(2) += Ds(k) * Ydata(n) : Va(3) += Ds(k) * Zdata(n)
                        Vb(1) += Dt(k) * Xdata(n) : Vb(2) += Dt(k) * Ydata(n) : Vb(3) += Dt(k) * Zdata(n)
                    Next k
                    ' 外向き法線（面積要素の大きさ）×（-Pnorm）×重み
                    Wn = -Pnorm(i) * WeightG(ig) * WeightG(jg)
                    For k = 1 To 8
                        n = 3 * (NNelem(ie, FaceNode(KPsurf(i, 2), k)) - 1)
                        Fload(n + 1) += Shape(k) * Wn * (Va(2) * Vb(3) - Va(3) * Vb(2))
                        Fload(n + 2) += Shape(k) * Wn * (Va(3) * Vb(1) - Va(1) * Vb(3))
                        Fload(n + 3) += Shape(k) * Wn * (Va(1) * Vb(2) - Va(2) * Vb(1))
                    Next k
                Next jg
            Next ig
        Next i
    End Sub

    ''' <summary>
    ''' The inverse of the 3×3 matrix am (1-based) into ai(1..3, 1..3) by cofactors, det its
    ''' determinant; ai is left alone when det = 0.
    ''' </summary>
    Private Sub MatInv3(am(,) As Double, ai(,) As Double, ByRef det As Double)
        Dim i As Integer, j As Integer
        det = am(1, 1) * (am(2, 2) * am(3, 3) - am(2, 3) * am(3, 2)) - am(1, 2) * (am(2, 1) * am(3, 3) - am(2, 3) * am(3, 1)) _
            + am(1, 3) * (am(2, 1) * am(3, 2) - am(2, 2) * am(3, 1))
        If det = 0 Then Exit Sub
        For i = 1 To 3
            For j = 1 To 3
                ai(j, i) = (am(i Mod 3 + 1, j Mod 3 + 1) * am((i + 1) Mod 3 + 1, (j + 1) Mod 3 + 1) _
                          - am(i Mod 3 + 1, (j + 1) Mod 3 + 1) * am((i + 1) Mod 3 + 1, j Mod 3 + 1)) / det
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Writes Fy = FileName(Fm) &amp; "R.dat" (or the name a dialog asks for when Fm is "", single
    ''' mode only) in the layout FEM3Post reads, keeps it by TmpFileOut, and ends TextBox1 with the
    ''' largest displacement and the largest von Mises stress.
    ''' </summary>
    Private Sub ResultOut(ByRef kres As Integer)
        Dim i As Integer, j As Integer, nu As Integer, ns As Integer
        Dim fyu As String = "", sBuf As String
        Dim u As Double, umax As Double = -1, smax As Double = -1
        '
        If Fm <> "" Then
            FileName(Fm, fyu)
            fyu = fyu & "R.dat"
        ElseIf KindBatch = 0 Then
            SaveFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            SaveFileDialog1.FilterIndex = 2
            SaveFileDialog1.FileName = ""
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then fyu = SaveFileDialog1.FileName
        End If
        If fyu = "" Then
            CalcError("解析結果ファイル名が指定されていません！", -3, kres)
            Exit Sub
        End If
        MessOut("解析結果ファイルの出力：" & fyu)
        Try
            Dim sw As New System.IO.StreamWriter(fyu)
            sw.WriteLine("プログラム名,AnIsoFEM解析結果")
            sw.WriteLine(Title)
            sw.WriteLine("節点数," & LTrim(Str(Npoint)))
            sw.WriteLine("要素数," & LTrim(Str(Nelem)))
            sw.WriteLine("節点変位,No.,δX,δY,δZ")
            For i = 1 To Npoint
                sBuf = LTrim(Str(i))
                For j = 1 To 3
                    sBuf = sBuf & "," & LTrim(Str(CSng(Udisp(3 * (i - 1) + j))))
                Next j
                sw.WriteLine(sBuf)
            Next i
            sw.WriteLine("節点応力,No.,σX,σY,σZ,τXY,τYZ,τZX,ミーゼス応力")
            For i = 1 To Npoint
                sBuf = LTrim(Str(i))
                For j = 1 To 7
                    sBuf = sBuf & "," & LTrim(Str(CSng(Sigma(i, j))))
                Next j
                sw.WriteLine(sBuf)
            Next i
            sw.Close()
        Catch ex As Exception
            CalcError("解析結果ファイルに書き込めません！（" & fyu & "）", -3, kres)
            Exit Sub
        End Try
        Fy = fyu
        TmpFileOut()
        '  ***  最大値の表示  ***
        For i = 1 To Npoint
            u = Math.Sqrt(Udisp(3 * i - 2) ^ 2 + Udisp(3 * i - 1) ^ 2 + Udisp(3 * i) ^ 2)
            If u > umax Then umax = u : nu = i
            If Sigma(i, 7) > smax Then smax = Sigma(i, 7) : ns = i
        Next i
        MessOut("計算が終了しました。")
        MessOut("最大変位量　　　　" & Str(CSng(umax)) & "（節点" & Str(nu) & "）")
        MessOut("最大ミーゼス応力　" & Str(CSng(smax)) & "（節点" & Str(ns) & "）")
    End Sub

    ''' <summary>
    ''' Sizes the skyline: column j of the upper triangle runs from row Ntop(j) to j, its diagonal
    ''' at Ndiag(j); an element (or a spring between nodes) reaches up to its lowest DOF.
    ''' </summary>
    Private Sub SkylineSet()
        Dim i As Integer, k As Integer, j As Integer, nmin As Integer
        '
        Neq = 3 * Npoint
        ReDim Ntop(Neq), Ndiag(Neq), Fload(Neq)
        For j = 1 To Neq
            Ntop(j) = j
        Next j
        For i = 1 To Nelem
            nmin = Npoint
            For k = 1 To 20
                nmin = Math.Min(nmin, NNelem(i, k))
            Next k
            For k = 1 To 20
                TopSet(NNelem(i, k), nmin)
            Next k
        Next i
        For i = 1 To Nspring
            If KPspring(i, 2) > 0 Then
                nmin = Math.Min(KPspring(i, 1), KPspring(i, 2))
                TopSet(KPspring(i, 1), nmin)
                TopSet(KPspring(i, 2), nmin)
            End If
        Next i
        For j = 1 To Neq
            Ndiag(j) = Ndiag(j - 1) + j - Ntop(j) + 1
        Next j
        ReDim Skyk(Ndiag(Neq))
    End Sub

    ''' <summary>
    ''' The columns of node n reach up to the first DOF of node nmin.
    ''' </summary>
    Private Sub TopSet(n As Integer, nmin As Integer)
        For j As Integer = 3 * n - 2 To 3 * n
            Ntop(j) = Math.Min(Ntop(j), 3 * nmin - 2)
        Next j
    End Sub

    ''' <summary>
    ''' Adds v to K(i, j) of the skyline (either order).
    ''' </summary>
    Private Sub SkyAdd(i As Integer, j As Integer, v As Double)
        If i <= j Then
            Skyk(Ndiag(j) - j + i) += v
        Else
            Skyk(Ndiag(i) - i + j) += v
        End If
    End Sub

    ''' <summary>
    ''' Springs: the stiffness added is -Cspring. Node 2 = 0: to the ground in each
    ''' axis, Fspring on node 1. Node 2 > 0: one axial spring along node 1 → node 2 (Cspring(i,1)),
    ''' Fspring(i,1) on node 1 along that line and on node 2 opposite.
    ''' </summary>
    Private Sub SpringSet()
        Dim i As Integer, j As Integer, k As Integer, n1 As Integer, n2 As Integer
        Dim Ev(3) As Double, Rl As Double, v As Double
        '
        For i = 1 To Nspring
            n1 = 3 * (KPspring(i, 1) - 1)
            If KPspring(i, 2) = 0 Then
                For j = 1 To 3
                    SkyAdd(n1 + j, n1 + j, -Cspring(i, j))
                    Fload(n1 + j) += Fspring(i, j)
                Next j
            Else
                n2 = 3 * (KPspring(i, 2) - 1)
                Ev(1) = Xdata(KPspring(i, 2)) - Xdata(KPspring(i, 1))
                Ev(2) = Ydata(KPspring(i, 2)) - Ydata(KPspring(i, 1))
                Ev(3) = Zdata(KPspring(i, 2)) - Zdata(KPspring(i, 1))
                Rl = Math.Sqrt(Ev(1) ^ 2 + Ev(2) ^ 2 + Ev(3) ^ 2)
                For j = 1 To 3
                    Ev(j) = Ev(j) / Rl
                Next j
                For j = 1 To 3
                    For k = j To 3
                        v = -Cspring(i, 1) * Ev(j) * Ev(k)
                        SkyAdd(n1 + j, n1 + k, v)
                        SkyAdd(n2 + j, n2 + k, v)
                        SkyAdd(n1 + j, n2 + k, -v)
                        If j <> k Then SkyAdd(n1 + k, n2 + j, -v)
                    Next k
                    Fload(n1 + j) += Fspring(i, 1) * Ev(j)
                    Fload(n2 + j) -= Fspring(i, 1) * Ev(j)
                Next j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Element stiffness Σ Bᵀ D B detJ w over 3×3×3 Gauss points, assembled into the skyline, and
    ''' the body forces at the same points: self-weight (KindGrav = 1) and the centrifugal force of
    ''' the rotation about axis KindRevF.
    ''' </summary>
    Private Sub StiffCalc()
        Dim ie As Integer, i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer
        Dim a As Integer, b As Integer, ga As Integer, gb As Integer
        Dim Ke(60, 60) As Double, DB(6, 60) As Double, Gdof(60) As Integer
        Dim Wd As Double, v As Double, Rho As Double, Bf(3) As Double, Xg(3) As Double
        '
        For ie = 1 To Nelem
            m = NumMat(ie)
            Call DmatSet(m)
            Array.Clear(Ke, 0, Ke.Length)
            For k = 1 To 20
                For j = 1 To 3
                    Gdof(3 * (k - 1) + j) = 3 * (NNelem(ie, k) - 1) + j
                Next j
            Next k
            ' 回転遠心力の係数（比重量/重力加速度）×（2πn）²
            If KindRevF > 0 Then Rho = SpecWeight(m) / AccGrav * (2 * Math.PI * RevPS) ^ 2
            For i = 1 To Ngaus
                For j = 1 To Ngaus
                    For l = 1 To Ngaus
                        Call BmatSet(ie, PosGaus(i), PosGaus(j), PosGaus(l))
                        Wd = DetJ * WeightG(i) * WeightG(j) * WeightG(l)
                        '  ***  Ｄ・Ｂ  ***
                        For a = 1 To 6
                            For b = 1 To 60
                                v = 0
                                For n = 1 To 6
                                    v += Dmat(a, n) * Bmat(n, b)
                                Next n
                                DB(a, b) = v
                            Next b
                        Next a
                        '  ***  Ｂｔ・Ｄ・Ｂ（上三角）  ***
                        For a = 1 To 60
                            For b = a To 60
                                v = 0
                                For n = 1 To 6
                                    v += Bmat(n, a) * DB(n, b)
                                Next n
                                Ke(a, b) += v * Wd
                            Next b
                        Next a
                        '  ***  物体力（自重・回転遠心力）  ***
                        Array.Clear(Xg, 0, 4)
                        For k = 1 To 20
                            Xg(1) += Shape(k) * Xdata(NNelem(ie, k))
                            Xg(2) += Shape(k) * Ydata(NNelem(ie, k))
                            Xg(3) += Shape(k) * Zdata(NNelem(ie, k))
                        Next k
                        For n = 1 To 3
                            Bf(n) = 0
                            If KindGrav = 1 Then Bf(n) = SpecWeight(m) * GravMulti(n)
                            If KindRevF >= 1 And KindRevF <= 3 And n <> KindRevF Then Bf(n) += Rho * Xg(n)
                        Next n
                        For k = 1 To 20
                            For n = 1 To 3
                                Fload(Gdof(3 * (k - 1) + n)) += Shape(k) * Bf(n) * Wd
                            Next n
                        Next k
                    Next l
                Next j
            Next i
            '  ***  全体剛性マトリックスへの組み込み  ***
            For a = 1 To 60
                For b = a To 60
                    ga = Gdof(a) : gb = Gdof(b)
                    If a <> b And ga = gb Then
                        SkyAdd(ga, gb, 2 * Ke(a, b))
                    Else
                        SkyAdd(ga, gb, Ke(a, b))
                    End If
                Next b
            Next a
        Next ie
    End Sub

    ''' <summary>
    ''' Stresses of each element at its own nodes (the strain at the node's (r, s, t)), averaged
    ''' over the elements that share the node, and the von Mises stress in Sigma(n, 7).
    ''' </summary>
    Private Sub StressCalc()
        Dim ie As Integer, i As Integer, j As Integer, k As Integer, n As Integer
        Dim Eps(6) As Double, Ncount() As Integer
        '
        ReDim Sigma(Npoint, 7), Ncount(Npoint)
        For ie = 1 To Nelem
            Call DmatSet(NumMat(ie))
            For k = 1 To 20
                Call BmatSet(ie, Rnode(k), Snode(k), Tnode(k))
                For i = 1 To 6
                    Eps(i) = 0
                    For j = 1 To 60
                        Eps(i) += Bmat(i, j) * Udisp(3 * (NNelem(ie, (j - 1) \ 3 + 1) - 1) + (j - 1) Mod 3 + 1)
                    Next j
                Next i
                n = NNelem(ie, k)
                For i = 1 To 6
                    For j = 1 To 6
                        Sigma(n, i) += Dmat(i, j) * Eps(j)
                    Next j
                Next i
                Ncount(n) += 1
            Next k
        Next ie
        For n = 1 To Npoint
            If Ncount(n) > 0 Then
                For i = 1 To 6
                    Sigma(n, i) /= Ncount(n)
                Next i
            End If
            Sigma(n, 7) = Math.Sqrt(((Sigma(n, 1) - Sigma(n, 2)) ^ 2 + (Sigma(n, 2) - Sigma(n, 3)) ^ 2 + (Sigma(n, 3) - Sigma(n, 1)) ^ 2) / 2 _
                                    + 3 * (Sigma(n, 4) ^ 2 + Sigma(n, 5) ^ 2 + Sigma(n, 6) ^ 2))
        Next n
    End Sub

    Private Sub AnIsoFCalc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '***       現状データ表示
        Label2.Text = "タイトル：" & Title
        Label3.Text = "節点数" & Str(Npoint) & "　要素数" & Str(Nelem) & "　材料数" & Str(Nmat) & "　拘束節点数" & Str(NboundP) &
                      "　拘束面数" & Str(NboundS)
        Label4.Text = "荷重節点数" & Str(Nforce) & "　座標位置荷重数" & Str(NforceA) & "　表面分布荷重数" & Str(Nsurf) &
                      "　バネ支持個数" & Str(Nspring) & "　自重" & Str(KindGrav) & "　回転遠心力" & Str(KindRevF)
        TextBox1.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim kres As Integer
        Button1.Enabled = False
        Call CalcStart(kres)
        Button1.Enabled = True
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
