''' <summary>
''' Tests the element geometry on the two-cube model: the 20-node shape functions, ElemFA's search
''' for the element and local coordinates holding a point, the outer faces from Elem3DPrep, removal
''' of conditions on the shared inner face, DataCheck's fault reports, and the conversion of
''' rectangular and circular area loads into coordinate point loads. SearchSet sets the shared
''' search values ElemFA reads. PointOf maps local coordinates to x, y, z through the shared Shape
''' array. SoundModel gives the fault and load tests a fault-free start that each then alters.
''' </summary>
Public Class GeometryTests

    ''' <summary>PlaneCheck's settings before ElemFA.</summary>
    Private Sub SearchSet()
        ' Marks every element for search, takes the model size from AxisCheck and sets EpsL to
        ' 1e-5 of it, e.g. 0.00002 for a size of 2.
        ReDim KdrawElem(Nelem)
        For i = 1 To Nelem
            KdrawElem(i) = 1
        Next
        AxisCheck(1, Nelem, Rlenmax, AxisMax, AxisMin, Xdata, Ydata, Zdata)
        EpsL = Rlenmax * 0.00001F
        CInc = 3.0F
        CRed = 0.2F
    End Sub

    Private Function PointOf(ie As Integer, r As Single, s As Single, t As Single) As Single()
        ' The point is the shape-weighted sum of the element's 20 node coordinates. Any later
        ' ShapeFunc3D call overwrites Shape.
        ShapeFunc3D(r, s, t)
        Dim p(2) As Single
        For k = 1 To 20
            Dim n = NNelem(ie, k)
            p(0) += Shape(k) * Xdata(n) : p(1) += Shape(k) * Ydata(n) : p(2) += Shape(k) * Zdata(n)
        Next
        Return p
    End Function

    <Fact>
    Public Sub ElemFAFindsElementAndCoordinatesAndZeroOutside()
        Block(2, 1, 1)
        ' The derivatives agree with the values.
        Dim h = 0.001F
        ShapeFunc3D(0.3F, -0.4F, 0.6F)
        ' Cloned because the next ShapeFunc3D calls overwrite the shared arrays.
        Dim d = {Dr.Clone(), Ds.Clone(), Dt.Clone()}
        For a = 0 To 2
            Dim up(2), dn(2) As Single
            Dim pt = {0.3F, -0.4F, 0.6F}
            ' Shape at +h is cloned before the call at −h replaces it.
            pt(a) += h : ShapeFunc3D(pt(0), pt(1), pt(2)) : Dim sp = CType(Shape.Clone(), Single())
            pt(a) -= 2 * h : ShapeFunc3D(pt(0), pt(1), pt(2))
            For k = 1 To 20
                Assert.Equal(CType(d(a), Single())(k), (sp(k) - Shape(k)) / (2 * h), 2)
            Next
        Next
        ' In a regular cube (r, s, t) is linear in (x, y, z).
        SearchSet()
        Dim ke As Integer, r, s, t As Single
        ' Cube 1 spans 0..1, so r = 2x − 1 and likewise for s and t: (0.5, 0.25, 0.75) gives (0,
        ' −0.5, 0.5).
        ElemFA(ke, r, s, t, 0.5F, 0.25F, 0.75F)
        Assert.Equal(1, ke)
        Assert.Equal(0, r, 4) : Assert.Equal(-0.5, s, 4) : Assert.Equal(0.5, t, 4)
        ' Element 2 distorted: a corner and a mid-side node moved.
        Dim n1 = NodeAt(2, 1, 1), n2 = NodeAt(1.5, 0, 1)
        Xdata(n1) = 2.3 : Ydata(n1) = 1.2 : Zdata(n1) = 1.4
        Ydata(n2) = -0.1 : Zdata(n2) = 1.15
        ' Rerun so AxisCheck's size and EpsL follow the moved nodes.
        SearchSet()
        Dim p = PointOf(2, 0.3, -0.5, 0.7)
        ElemFA(ke, r, s, t, p(0), p(1), p(2))
        Assert.Equal(2, ke)
        Assert.Equal(0.3, r, 4) : Assert.Equal(-0.5, s, 4) : Assert.Equal(0.7, t, 4)
        ' Inside the box of element 2 (x up to 2.3) but not in it: no element.
        ElemFA(ke, r, s, t, 2.2, 0.1, 0.1)
        Assert.Equal(0, ke)
        ' A point well outside every element also gives ke = 0.
        ElemFA(ke, r, s, t, 3, 3, 3)
        Assert.Equal(0, ke)
    End Sub

    <Fact>
    Public Sub TwoCubesHaveTenOuterFacesFacingOutward()
        Block(2, 1, 1)
        Elem3DPrep()
        ' 12 faces less the shared pair, element 1 face 4 and element 2 face 6, which must both be
        ' absent.
        Assert.Equal(10, NfaceOut)
        Dim faces As New List(Of String)
        For i = 1 To NfaceOut
            faces.Add(KfaceOut(i, 1) & "-" & KfaceOut(i, 2))
        Next
        Assert.DoesNotContain("1-4", faces)
        Assert.DoesNotContain("2-6", faces)
        Assert.Equal(2, Rlenmax)
        ' Slot 0 is 0, and slots 1..3 hold the largest x, y and z: 2, 1, 1.
        Assert.Equal({0.0F, 2, 1, 1}, AxisMax)
        Assert.Equal(1, KdrawElem(2))
        ' Each face's 8 nodes lie in one plane, and the corner loop turns counter-clockwise seen
        ' from outside.
        For i = 1 To NfaceOut
            Dim ie = KfaceOut(i, 1), kf = KfaceOut(i, 2)
            Dim c = Function(k As Integer) As Double()
                        Dim n = NNelem(ie, FaceNode(kf, k))
                        Return {Xdata(n), Ydata(n), Zdata(n)}
                    End Function
            ' The vectors from face corner 1 to corners 3 and 7 span the face, and their cross
            ' product is its normal.
            Dim u = c(3), v = c(7), o = c(1)
            For j = 0 To 2
                u(j) -= o(j) : v(j) -= o(j)
            Next
            Dim nv = {u(1) * v(2) - u(2) * v(1), u(2) * v(0) - u(0) * v(2), u(0) * v(1) - u(1) * v(0)}
            For k = 1 To 8
                Dim w = c(k)
                ' Every face node must lie in the plane through corner 1 with that normal.
                Assert.Equal(0, (w(0) - o(0)) * nv(0) + (w(1) - o(1)) * nv(1) + (w(2) - o(2)) * nv(2), 5)
            Next
            Dim cen = PointOf(ie, 0, 0, 0)
            ' A positive product with the vector from the element centre, PointOf(ie, 0, 0, 0),
            ' means the normal points outward.
            Assert.True((o(0) - cen(0)) * nv(0) + (o(1) - cen(1)) * nv(1) + (o(2) - cen(2)) * nv(2) > 0)
        Next
    End Sub

    <Fact>
    Public Sub InsideBorderCorrectRemovesConditionsOnTheSharedFace()
        ' Restraint 1 (element 1, face 4), restraint 3 and surface load 1 (element 2, face 6) lie
        ' on the shared face x = 1. Menu item 7 must remove these three.
        Block(2, 1, 1)
        NboundS = 3 : NboundSb = 3
        ReDim KBsurf(3, 2), JdirectS(3, 3), VdirectS(3, 3)
        KBsurf(1, 1) = 1 : KBsurf(1, 2) = 4
        KBsurf(2, 1) = 1 : KBsurf(2, 2) = 1 : JdirectS(2, 3) = 1 : VdirectS(2, 3) = 0.5
        KBsurf(3, 1) = 2 : KBsurf(3, 2) = 6
        Nsurf = 2 : Nsurfb = 2
        ReDim KPsurf(2, 2), Pnorm(2)
        KPsurf(1, 1) = 2 : KPsurf(1, 2) = 6 : Pnorm(1) = 1
        KPsurf(2, 1) = 2 : KPsurf(2, 2) = 2 : Pnorm(2) = 7
        Using menu As New AnIsoFMenu, a As New MsgAnswer(DialogResult.OK)
            menu.MenuItem7.PerformClick()
            ' The single message must report the count, 3.
            Assert.Contains(" 3 ", a.Texts.Single())
        End Using
        Assert.Equal(1, KdataChange)
        ' The remaining entries move up with their data: restraint on element 1, face 1 keeps 0.5,
        ' and the load on element 2, face 2 keeps pressure 7.
        Assert.Equal({1, 1}, {NboundS, NboundSb})
        Assert.Equal({1, 1, 1}, {KBsurf(1, 1), KBsurf(1, 2), JdirectS(1, 3)})
        Assert.Equal(0.5F, VdirectS(1, 3))
        Assert.Equal({1, 1}, {Nsurf, Nsurfb})
        Assert.Equal({2, 2}, {KPsurf(1, 1), KPsurf(1, 2)})
        Assert.Equal(7.0F, Pnorm(1))
    End Sub

    ''' <summary>Two cubes with one of each condition, all sound.</summary>
    Private Sub SoundModel()
        Block(2, 1, 1)
        NboundP = 1 : NboundS = 1 : Nforce = 1 : NforceA = 1 : Nsurf = 1 : Nspring = 1
        ReDim NrestP(1), JdirectP(1, 3), VdirectP(1, 3), KBsurf(1, 2), JdirectS(1, 3), VdirectS(1, 3)
        ReDim KPforce(1), Force(1, 3), XFA(1), YFA(1), ZFA(1), ForceA(1, 3), KPsurf(1, 2), Pnorm(1)
        ReDim KPspring(1, 2), Cspring(1, 3), Fspring(1, 3)
        NrestP(1) = NodeAt(0, 0, 0) : JdirectP(1, 1) = 1
        KBsurf(1, 1) = 1 : KBsurf(1, 2) = 6 : JdirectS(1, 1) = 1
        KPforce(1) = NodeAt(2, 1, 1) : Force(1, 3) = -1
        XFA(1) = 1.5 : YFA(1) = 0.5 : ZFA(1) = 1 : ForceA(1, 3) = -1
        KPsurf(1, 1) = 2 : KPsurf(1, 2) = 2 : Pnorm(1) = 1
        KPspring(1, 1) = NodeAt(2, 0, 0) : Cspring(1, 1) = -10
    End Sub

    <Fact>
    Public Sub DataCheckFindsEachFaultOnceAndNothingInASoundModel()
        Dim KRes As Integer = -1
        SoundModel()
        ' Through the menu, the sound model gets exactly one message, with the expected text.
        Using menu As New AnIsoFMenu, a As New MsgAnswer(DialogResult.OK)
            menu.MenuFile8.PerformClick()
            Assert.Contains("誤りはありません", a.Texts.Single())
        End Using
        Using a As New MsgAnswer(DialogResult.OK)
            ' Called directly with 0 on the sound model, it shows no message and sets KRes to 0.
            DataCheck(0, KRes)
            Assert.Empty(a.Texts)
        End Using
        Assert.Equal(0, KRes)
        ' Each pair holds a fragment of the expected message and a change that puts one fault into
        ' a fresh sound model.
        Dim faults As New List(Of Tuple(Of String, Action)) From {
            Tuple.Create(Of String, Action)("要素 2 の節点番号 999 が範囲外", Sub() NNelem(2, 1) = 999),
            Tuple.Create(Of String, Action)("が重複", Sub() NNelem(1, 3) = NNelem(1, 1)),
            Tuple.Create(Of String, Action)("要素 2 の材料番号 2", Sub() NumMat(2) = 2),
            Tuple.Create(Of String, Action)("節点 33 はどの要素にも",
                Sub()
                    ' Node 33 gets coordinates, but no element uses it.
                    Npoint = 33
                    ReDim Preserve Xdata(33), Ydata(33), Zdata(33)
                End Sub),
            Tuple.Create(Of String, Action)("要素 2 のヤコビアン",
                Sub()
                    ' Swapping element 2's nodes 1..8 with nodes 13..20 keeps a valid node set, so
                    ' only the Jacobian check is expected to report it.
                    For k = 1 To 8
                        Dim n = NNelem(2, k) : NNelem(2, k) = NNelem(2, k + 12) : NNelem(2, k + 12) = n
                    Next
                End Sub),
            Tuple.Create(Of String, Action)("材料 1 の弾性係数", Sub() Gshear(1, 3) = 0),
            Tuple.Create(Of String, Action)("拘束節点 1 の節点番号 0", Sub() NrestP(1) = 0),
            Tuple.Create(Of String, Action)("拘束面 1 の面番号 7", Sub() KBsurf(1, 2) = 7),
            Tuple.Create(Of String, Action)("表面分布荷重 1 の要素番号 3", Sub() KPsurf(1, 1) = 3),
            Tuple.Create(Of String, Action)("荷重節点 1 の節点番号 33", Sub() KPforce(1) = 33),
            Tuple.Create(Of String, Action)("バネ支持 1", Sub() KPspring(1, 2) = -1),
            Tuple.Create(Of String, Action)("座標位置荷重 1 の座標", Sub() XFA(1) = 2.5),
            Tuple.Create(Of String, Action)("ひとつもありません", Sub()
                                                                 ' Leaves no point restraints, face restraints or
                                                                 ' springs at all.
                                                                 NboundP = 0 : NboundS = 0 : Nspring = 0
                                                             End Sub)}
        For Each f In faults
            SoundModel()
            f.Item2.Invoke()
            Using a As New MsgAnswer(DialogResult.OK)
                DataCheck(1, KRes)
                ' KRes must be 1 with exactly one message; that message text is the failure note
                ' if KRes differs.
                Assert.True(KRes = 1, a.Texts.Single())
                Assert.Contains(f.Item1, a.Texts.Single())
            End Using
        Next
    End Sub

    ''' <summary>Sum of the new point loads from row n0 + 1, each checked to lie in the model.</summary>
    Private Function NewLoads(n0 As Integer) As Single()
        Dim sum(2) As Single
        Dim ke As Integer, r, s, t As Single
        For i = n0 + 1 To NforceA
            ' Each load must lie in some element (ke ≠ 0) and on the top plane z = 1. The sums let
            ' a test check that the entered total is kept.
            ElemFA(ke, r, s, t, XFA(i), YFA(i), ZFA(i))
            Assert.NotEqual(0, ke)
            Assert.Equal(1.0F, ZFA(i), 5)
            For j = 1 To 3
                sum(j - 1) += ForceA(i, j)
            Next
        Next
        Return sum
    End Function

    <Fact>
    Public Sub RectangularLoadBecomesPointLoadsInsideTheModel()
        SoundModel()
        DirOpen = TempDir()
        Using f As New FEM3Dat5
            f.Show()
            Dim boxes = {f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox7, f.TextBox8, f.TextBox9,
                         f.TextBox15, f.TextBox16, f.TextBox12, f.TextBox13, f.TextBox14}
            ' Partly off the model: refused, nothing added.
            Dim vals = {"1.5", "0.2", "1", "2.5", "0.2", "1", "2.5", "0.8", "1", "4", "3", "0", "0", "-100"}
            ' The first nine boxes take three points on z = 1. The last five take the remaining
            ' values in the order of vals.
            For i = 0 To 13
                boxes(i).Text = vals(i)
            Next
            Using a As New MsgAnswer(DialogResult.OK)
                f.Button1.PerformClick()
                ' With x reaching 2.5 the rectangle leaves the model, so it is refused and NforceA
                ' stays 1.
                Assert.Contains("外郭面にない", a.Texts.Last())
            End Using
            Assert.Equal(1, NforceA)
            ' With x now 0.2..1.8 the rectangle lies on the top faces. The click shows two
            ' messages, answered Yes and then OK.
            boxes(0).Text = "0.2" : boxes(3).Text = "1.8" : boxes(6).Text = "1.8"
            Using a As New MsgAnswer(DialogResult.Yes, DialogResult.OK)
                f.Button1.PerformClick()
                Assert.Equal(2, a.Texts.Count)
            End Using
        End Using
        ' 12 new loads, matching the 4 and 3 entered, follow the existing load, which stays
        ' unchanged.
        Assert.Equal(13, NforceA)
        Assert.Equal(-1.0F, ForceA(1, 3))
        Dim sum = NewLoads(1)
        ' The new loads add up to the entered total: 0 in X and −100 in Z.
        Assert.Equal(0, sum(0), 4) : Assert.Equal(-100, sum(2), 3)
    End Sub

    <Fact>
    Public Sub CircularLoadBecomesPointLoadsInsideTheModel()
        SoundModel()
        DirOpen = TempDir()
        ' On first use every point is 0: refused, nothing added.
        Using f As New FEM3Dat6, a As New MsgAnswer(DialogResult.OK)
            f.Show()
            ' Pressed with the fields at their first-use values.
            f.Button1.PerformClick()
            Assert.Contains("点座標", a.Texts.Single())
        End Using
        Assert.Equal(1, NforceA)
        Using f As New FEM3Dat6
            f.Show()
            Dim boxes = {f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox7, f.TextBox8, f.TextBox9,
                         f.TextBox15, f.TextBox12, f.TextBox13, f.TextBox14}
            Dim vals = {"1.4", "0.5", "1", "1", "0.9", "1", "1", "0.5", "1", "5", "10", "0", "-100"}
            For i = 0 To 12
                boxes(i).Text = vals(i)
            Next
            Using a As New MsgAnswer(DialogResult.Yes, DialogResult.OK)
                f.Button1.PerformClick()
                Assert.Equal(2, a.Texts.Count)
            End Using
        End Using
        ' 25 new loads follow the existing one.
        Assert.Equal(26, NforceA)
        Dim sum = NewLoads(1)
        ' The totals match the entered 10 and −100.
        Assert.Equal(10, sum(0), 3) : Assert.Equal(-100, sum(2), 3)
        ' The first point is the centre of its curved cell, 0.3677 from C along CA.
        Assert.Equal(1.3677, XFA(2), 3)
    End Sub
End Class
