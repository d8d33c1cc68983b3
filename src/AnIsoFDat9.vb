''' <summary>
''' Joins a second data file to the model in memory: its nodes, elements, materials, conditions
''' and loads follow the first model's with their numbers shifted, then nodes of the joined model
''' closer than Rlenmax × 1E-05 are merged into the lower number and all nodes are numbered again
''' without gaps. The title, load switches and Fm stay the first model's (the title and switches
''' are the second's when there was no first model).
''' </summary>
Public Class AnIsoFDat9

    ''' <summary>
    ''' Rows 1..n1 of a1 after rows 1..n0 of a0 in a new array of the same kind and width.
    ''' </summary>
    Private Function JoinRows(ByVal a0 As Array, ByVal n0 As Integer, ByVal a1 As Array, ByVal n1 As Integer) As Array
        ' Rows are copied as flat runs because a 2-D array is stored row after row; w elements
        ' make one row, and skipping the first w elements skips the unused row 0. Both arrays are
        ' read with the width taken from a1, so a0 must have the same second length.
        Dim w As Integer
        Dim b As Array
        ' With nothing to add, a0 itself is returned, not a copy, so the result is the same array
        ' object as the one passed in.
        If n1 = 0 Then Return a0
        ' With an empty first block, a1 is returned as it is; this also covers a0 never having
        ' been sized.
        If n0 = 0 Then Return a1
        If a1.Rank = 1 Then
            w = 1
            ' The length is n0 + n1 + 1 because index 0 stays unused and the rows run from 1.
            b = Array.CreateInstance(a1.GetType.GetElementType, n0 + n1 + 1)
        Else
            w = a1.GetLength(1)
            b = Array.CreateInstance(a1.GetType.GetElementType, n0 + n1 + 1, w)
        End If
        '2次元配列は行を並べた1次元配列としてコピー
        Array.Copy(a0, w, b, w, n0 * w)
        ' The second block lands at flat index (n0 + 1) × w, which is row n0 + 1. For example,
        ' with n0 = 3, n1 = 2 and w = 20, 60 elements go to 20..79 and 40 to 80..119.
        Array.Copy(a1, w, b, (n0 + 1) * w, n1 * w)
        Return b
    End Function

    ''' <summary>
    ''' Joins data file f to the model. kh = -1 when f could not be read (the message is shown);
    ''' the model is then the first one as it was.
    ''' </summary>
    Private Sub DataJoin(ByVal f As String, ByRef kh As Integer)
        Dim i, j, k, n As Integer
        Dim Eps As Single
        Dim NewNo(), NewEl() As Integer
        '第1モデルの保存（DfileInputUは配列を作り直すので元の配列はそのまま残る）
        Dim Npoint0 As Integer = Npoint, Nelem0 As Integer = Nelem, Nmat0 As Integer = Nmat
        Dim NboundP0 As Integer = NboundP, NboundS0 As Integer = NboundS, Nforce0 As Integer = Nforce
        Dim NforceA0 As Integer = NforceA, Nsurf0 As Integer = Nsurf, Nspring0 As Integer = Nspring
        Dim Title0 As String = Title, Fm0 As String = Fm, Fy0 As String = Fy
        Dim KindElem0 As Integer = KindElem, KindGrav0 As Integer = KindGrav, KindRevF0 As Integer = KindRevF
        Dim RevPS0 As Single = RevPS, AccGrav0 As Single = AccGrav, KdataChange0 As Integer = KdataChange
        ' GravMulti is cloned, not just referenced, because its three values are later copied back
        ' element by element into whatever array GravMulti then is.
        Dim GravMulti0() As Single = GravMulti.Clone
        Dim NNelem0(,) As Integer = NNelem, NumMat0() As Integer = NumMat
        Dim Xdata0() As Single = Xdata, Ydata0() As Single = Ydata, Zdata0() As Single = Zdata
        Dim NrestP0() As Integer = NrestP, JdirectP0(,) As Integer = JdirectP, VdirectP0(,) As Single = VdirectP
        Dim KBsurf0(,) As Integer = KBsurf, JdirectS0(,) As Integer = JdirectS, VdirectS0(,) As Single = VdirectS
        Dim KPforce0() As Integer = KPforce, Force0(,) As Single = Force
        Dim XFA0() As Single = XFA, YFA0() As Single = YFA, ZFA0() As Single = ZFA, ForceA0(,) As Single = ForceA
        Dim KPsurf0(,) As Integer = KPsurf, Pnorm0() As Single = Pnorm
        Dim KPspring0(,) As Integer = KPspring, Cspring0(,) As Single = Cspring, Fspring0(,) As Single = Fspring
        Dim SpecWeight0() As Single = SpecWeight, EJoung0(,) As Single = EJoung
        Dim Gshear0(,) As Single = Gshear, Rnyu0(,) As Single = Rnyu

        '第2モデルの読み込み
        kh = 0
        ' kh was set to 0 just before, so it stays 0 only when the read raised no exception.
        Try
            DfileInputU(f)
        Catch ex As Exception
            kh = -1
            MsgBox("合成するデータファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
        End Try
        '本ソフトのファイルでないときはメッセージを出して何も読まない（要素配列が元のまま）
        If kh = 0 And NNelem Is NNelem0 Then kh = -1
        ' Zeroing the second model's counts makes every JoinRows below return the saved
        ' first-model array, and makes every shift loop run zero times, so the first model comes
        ' back unchanged.
        If kh < 0 Then
            '第2モデルを空にして第1モデルに戻す
            Npoint = 0 : Nelem = 0 : Nmat = 0 : NboundP = 0 : NboundS = 0
            Nforce = 0 : NforceA = 0 : Nsurf = 0 : Nspring = 0
        End If

        '第1モデルの後に第2モデルをつなぐ
        NNelem = JoinRows(NNelem0, Nelem0, NNelem, Nelem)
        NumMat = JoinRows(NumMat0, Nelem0, NumMat, Nelem)
        Xdata = JoinRows(Xdata0, Npoint0, Xdata, Npoint)
        Ydata = JoinRows(Ydata0, Npoint0, Ydata, Npoint)
        Zdata = JoinRows(Zdata0, Npoint0, Zdata, Npoint)
        NrestP = JoinRows(NrestP0, NboundP0, NrestP, NboundP)
        JdirectP = JoinRows(JdirectP0, NboundP0, JdirectP, NboundP)
        VdirectP = JoinRows(VdirectP0, NboundP0, VdirectP, NboundP)
        KBsurf = JoinRows(KBsurf0, NboundS0, KBsurf, NboundS)
        JdirectS = JoinRows(JdirectS0, NboundS0, JdirectS, NboundS)
        VdirectS = JoinRows(VdirectS0, NboundS0, VdirectS, NboundS)
        KPforce = JoinRows(KPforce0, Nforce0, KPforce, Nforce)
        Force = JoinRows(Force0, Nforce0, Force, Nforce)
        XFA = JoinRows(XFA0, NforceA0, XFA, NforceA)
        YFA = JoinRows(YFA0, NforceA0, YFA, NforceA)
        ZFA = JoinRows(ZFA0, NforceA0, ZFA, NforceA)
        ForceA = JoinRows(ForceA0, NforceA0, ForceA, NforceA)
        KPsurf = JoinRows(KPsurf0, Nsurf0, KPsurf, Nsurf)
        Pnorm = JoinRows(Pnorm0, Nsurf0, Pnorm, Nsurf)
        KPspring = JoinRows(KPspring0, Nspring0, KPspring, Nspring)
        Cspring = JoinRows(Cspring0, Nspring0, Cspring, Nspring)
        Fspring = JoinRows(Fspring0, Nspring0, Fspring, Nspring)
        SpecWeight = JoinRows(SpecWeight0, Nmat0, SpecWeight, Nmat)
        EJoung = JoinRows(EJoung0, Nmat0, EJoung, Nmat)
        Gshear = JoinRows(Gshear0, Nmat0, Gshear, Nmat)
        Rnyu = JoinRows(Rnyu0, Nmat0, Rnyu, Nmat)

        '第2モデルの番号をずらす（節点は第1モデルの節点数、要素は要素数、材料は材料数だけ）
        For i = Nelem0 + 1 To Nelem0 + Nelem
            NumMat(i) = NumMat(i) + Nmat0
            For j = 1 To 20
                NNelem(i, j) = NNelem(i, j) + Npoint0
            Next j
        Next i
        For i = NboundP0 + 1 To NboundP0 + NboundP
            NrestP(i) = NrestP(i) + Npoint0
        Next i
        ' Surface restraints and surface loads name an element in column 1, so that column shifts
        ' by Nelem0. The face number in column 2 stays as it is.
        For i = NboundS0 + 1 To NboundS0 + NboundS
            KBsurf(i, 1) = KBsurf(i, 1) + Nelem0
        Next i
        For i = Nforce0 + 1 To Nforce0 + Nforce
            KPforce(i) = KPforce(i) + Npoint0
        Next i
        For i = Nsurf0 + 1 To Nsurf0 + Nsurf
            KPsurf(i, 1) = KPsurf(i, 1) + Nelem0
        Next i
        ' A second spring node of 0 means the spring goes to the ground, so only a positive number
        ' is shifted.
        For i = Nspring0 + 1 To Nspring0 + Nspring
            KPspring(i, 1) = KPspring(i, 1) + Npoint0
            If KPspring(i, 2) > 0 Then KPspring(i, 2) = KPspring(i, 2) + Npoint0
        Next i
        Npoint = Npoint0 + Npoint
        Nelem = Nelem0 + Nelem
        Nmat = Nmat0 + Nmat
        NboundP = NboundP0 + NboundP
        NboundS = NboundS0 + NboundS
        Nforce = Nforce0 + Nforce
        NforceA = NforceA0 + NforceA
        Nsurf = Nsurf0 + Nsurf
        Nspring = Nspring0 + Nspring
        ' The b counts are set equal to the joined counts, as ModelPack also does.
        NboundPb = NboundP : NboundSb = NboundS : Nforceb = Nforce : Nsurfb = Nsurf : Nspringb = Nspring
        Fm = Fm0 : Fy = Fy0
        'タイトルと荷重の区分は第1モデルのもの（第1モデルが空なら第2モデルのもの）
        If Nelem0 > 0 Or kh < 0 Then
            Title = Title0 : KindElem = KindElem0
            KindGrav = KindGrav0 : KindRevF = KindRevF0 : RevPS = RevPS0 : AccGrav = AccGrav0
            For j = 1 To 3
                GravMulti(j) = GravMulti0(j)
            Next j
        End If
        ' Restoring KdataChange means a failed join does not mark the data as changed. The exit
        ' comes before the merge step.
        If kh < 0 Then
            KdataChange = KdataChange0
            Exit Sub
        End If

        '同じ位置の節点を小さい番号に結合し、番号を詰める
        ReDim KdrawElem(Nelem)
        For i = 1 To Nelem
            KdrawElem(i) = 1
        Next i
        AxisCheck(1, Nelem, Rlenmax, AxisMax, AxisMin, Xdata, Ydata, Zdata)
        ' Squared distances are compared with Eps, so no square root is needed. For example,
        ' Rlenmax = 2000 gives EpsL = 0.02 and Eps = 0.0004.
        EpsL = Rlenmax * 0.00001
        Eps = EpsL * EpsL
        'X座標の順に並べ、X の差が EpsL 未満の節点どうしだけを調べる
        Dim Kx(Npoint - 1), Kmin(Npoint) As Integer
        Dim Xs(Npoint - 1), Dx, Dy, Dz As Single
        For i = 1 To Npoint
            Kx(i - 1) = i
            Xs(i - 1) = Xdata(i)
        Next i
        ' The two-array Sort moves each node number in Kx along with its X value, so Kx(i) is the
        ' node at sorted position i.
        Array.Sort(Xs, Kx)
        For i = 0 To Npoint - 2
            j = i + 1
            ' Because X is sorted, once the X gap reaches EpsL no later node can be close enough,
            ' so the inner scan stops there.
            Do While j < Npoint AndAlso Xs(j) - Xs(i) < EpsL
                Dx = Xs(j) - Xs(i)
                Dy = Ydata(Kx(j)) - Ydata(Kx(i))
                Dz = Zdata(Kx(j)) - Zdata(Kx(i))
                If Dx * Dx + Dy * Dy + Dz * Dz < Eps Then
                    '大きい番号の節点に、近くにある最も小さい番号を記録
                    n = Math.Max(Kx(i), Kx(j))
                    k = Math.Min(Kx(i), Kx(j))
                    If Kmin(n) = 0 Or k < Kmin(n) Then Kmin(n) = k
                End If
                j = j + 1
            Loop
        Next i
        ReDim NewNo(Npoint), NewEl(Nelem)
        n = 0
        ' Kmin(i) is always below i, so NewNo(Kmin(i)) is already set when node i is reached.
        ' Chains therefore end at the lowest node. For example, with five nodes and Kmin(4) = 2,
        ' NewNo is 1, 2, 3, 2, 4.
        For i = 1 To Npoint
            If Kmin(i) > 0 Then
                NewNo(i) = NewNo(Kmin(i))
            Else
                n = n + 1
                NewNo(i) = n
            End If
        Next i
        ' No element is removed, so every element keeps its number.
        For i = 1 To Nelem
            NewEl(i) = i
        Next i
        ' n keeps the node count from before the pack, so n − Npoint after ModelPack is the number
        ' of merged nodes.
        n = Npoint
        FEM3Del1.ModelPack(NewNo, NewEl)
        KdataChange = 1
        MsgBox("構造を合成しました。（結合した節点" & Str(n - Npoint) & " 個）" & Cr & "節点数" & Str(Npoint) & "、要素数" & Str(Nelem) & "、材料数" & Str(Nmat) & Cr &
               "入力データファイルへの保存が必要です!", MsgBoxStyle.OkOnly, "構造の合成終了")
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' The flag lets Button3_Click tell an accepted file from a cancel once ShowDialog returns.
        KfileOK = 1
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '参照（ファイル選択）
        KfileOK = 0
        OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
        OpenFileDialog1.FilterIndex = 2
        ' The dialog opens at the name of the first model's file, Fm.
        OpenFileDialog1.FileName = Fm
        OpenFileDialog1.ShowDialog()
        If KfileOK > 0 Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定
        Dim kh As Integer
        DataJoin(TextBox1.Text, kh)
        ' On a failed read (kh = -1) the form stays open, so another file can be chosen.
        If kh >= 0 Then Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
