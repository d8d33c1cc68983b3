''' <summary>
''' Model editing: move (AnalDat8), join (AnIsoFDat9), delete elements (FEM3Del1), each through its
''' text boxes and 設定 button.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' Clicks the button inside a MsgAnswer scope, so the message boxes the click raises get the
    ''' given replies instead of waiting for a user.
    ''' </summary>
    Private Sub Press(b As Button, ParamArray replies As DialogResult())
        Using a As New MsgAnswer(replies)
            b.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub MoveShiftsNodesAndCoordinateLoads()
        Block(1, 1, 1)
        ' A coordinate-position load at (0.5, 0.5, 1) checks that a move shifts loads given by
        ' position as well as nodes.
        NforceA = 1
        ReDim XFA(1), YFA(1), ZFA(1), ForceA(1, 3)
        XFA(1) = 0.5 : YFA(1) = 0.5 : ZFA(1) = 1
        Dim n = NodeAt(1, 1, 1)
        Dim f As New AnalDat8
        f.Show()
        ' Shift of (1, −2, 0.5) in X, Y and Z.
        f.TextBox1.Text = "1" : f.TextBox2.Text = "-2" : f.TextBox3.Text = "0.5"
        Press(f.Button1, DialogResult.OK)
        ' Corner (1, 1, 1) ends at (2, −1, 1.5), and the load point (0.5, 0.5, 1) ends at (1.5,
        ' −1.5, 1.5).
        Assert.Equal({2.0F, -1.0F, 1.5F}, {Xdata(n), Ydata(n), Zdata(n)})
        Assert.Equal({1.5F, -1.5F, 1.5F}, {XFA(1), YFA(1), ZFA(1)})
        ' KdataChange = 1 marks the model as changed.
        Assert.Equal(1, KdataChange)
    End Sub

    ''' <summary>The second cube of the join: material 2000, its conditions, moved by 1 in X.</summary>
    Private Function SecondCubeFile() As String
        ' Builds a cube of material e = 2000 with one entry of each condition kind, shifts all
        ' nodes and the coordinate load by +1 in X, writes the file and returns its path. The
        ' shared state is left holding this cube, so the caller must rebuild its own model
        ' afterwards.
        Block(1, 1, 1, e:=2000)
        NboundP = 1 : NboundS = 1 : Nforce = 1 : NforceA = 1 : Nsurf = 1 : Nspring = 1
        ReDim NrestP(1), JdirectP(1, 3), VdirectP(1, 3), KBsurf(1, 2), JdirectS(1, 3), VdirectS(1, 3)
        ReDim KPforce(1), Force(1, 3), XFA(1), YFA(1), ZFA(1), ForceA(1, 3), KPsurf(1, 2), Pnorm(1)
        ReDim KPspring(1, 2), Cspring(1, 3), Fspring(1, 3)
        ' NodeAt is called before the shift, but the node numbers stay the same after it.
        NrestP(1) = NodeAt(1, 0, 0) : JdirectP(1, 1) = 1
        KBsurf(1, 1) = 1 : KBsurf(1, 2) = 4 : JdirectS(1, 2) = 1
        KPforce(1) = NodeAt(0, 0, 0) : Force(1, 3) = -5
        XFA(1) = 0.5 : YFA(1) = 0.5 : ZFA(1) = 1 : ForceA(1, 3) = -1
        KPsurf(1, 1) = 1 : KPsurf(1, 2) = 2 : Pnorm(1) = 3
        KPspring(1, 1) = NodeAt(0, 1, 1) : Cspring(1, 1) = -10
        For n = 1 To Npoint
            Xdata(n) += 1
        Next
        XFA(1) += 1
        Dim f2 = Path.Combine(TempDir(), "second.dat")
        DfileOutU(f2)
        Return f2
    End Function

    <Fact>
    Public Sub JoinOfTwoCubesMergesTheSharedFaceAndRenumbersTheConditions()
        Dim f2 = SecondCubeFile()
        ' Rebuilt after the file is written because SecondCubeFile overwrote the shared model.
        Block(1, 1, 1)
        NboundP = 1 : NboundPb = 1
        ReDim NrestP(1), JdirectP(1, 3), VdirectP(1, 3)
        NrestP(1) = NodeAt(0, 0, 0) : JdirectP(1, 3) = 1
        Fm = "first.dat"
        Dim f As New AnIsoFDat9
        f.Show()
        f.TextBox1.Text = f2
        Press(f.Button1, DialogResult.OK)

        ' Two 20-node cubes sharing the 8 nodes of face x = 1: 20 + 20 − 8 = 32.
        Assert.Equal(32, Npoint)
        Assert.Equal(2, Nelem)
        Assert.Equal({2, 2000.0F}, {NumMat(2), EJoung(2, 1)})
        Dim used As New HashSet(Of Integer)
        For i = 1 To 2
            For k = 1 To 20
                used.Add(NNelem(i, k))
            Next
        Next
        ' Every number 1..32 is used by some element, so merging leaves no gaps.
        Assert.Equal(Enumerable.Range(1, 32), used.OrderBy(Function(x) x))
        For k = 1 To 20
            Dim x = Xdata(NNelem(2, k))
            ' Local r of −1 must give x = 1, and r of 1 must give x = 2.
            Assert.Equal(1.5F + NodeRST(k - 1, 0) / 2.0F, x)
            ' Nodes at x = 1 must be element 1's own node numbers, not duplicates.
            If x = 1 Then Assert.Contains(NNelem(2, k), Enumerable.Range(1, 20).Select(Function(j) NNelem(1, j)))
        Next
        ' The second file's conditions are appended after the first model's, in the merged
        ' numbering. Its restraint at local (1, 0, 0) now sits at (2, 0, 0).
        Assert.Equal({2, NodeAt(0, 0, 0), NodeAt(2, 0, 0)}, {NboundP, NrestP(1), NrestP(2)})
        Assert.Equal({1, 1}, {JdirectP(1, 3), JdirectP(2, 1)})
        ' Face conditions move from element 1 of the file to element 2.
        Assert.Equal({1, 2, 4}, {NboundS, KBsurf(1, 1), KBsurf(1, 2)})
        Assert.Equal({1, NodeAt(1, 0, 0)}, {Nforce, KPforce(1)})
        Assert.Equal({1, 2, 2}, {Nsurf, KPsurf(1, 1), KPsurf(1, 2)})
        Assert.Equal({1, NodeAt(1, 1, 1), 0}, {Nspring, KPspring(1, 1), KPspring(1, 2)})
        Assert.Equal(1, NforceA)
        ' The coordinate load keeps its shifted position, 0.5 + 1 = 1.5.
        Assert.Equal(1.5F, XFA(1))
        Assert.Equal({2, 1, 1, 1, 1}, {NboundPb, NboundSb, Nforceb, Nsurfb, Nspringb})
        ' The first model keeps its file name and title.
        Assert.Equal({"first.dat", "test block"}, {Fm, Title})
        Assert.Equal(1, KdataChange)
    End Sub

    <Fact>
    Public Sub JoinOfAFileThatCannotBeReadLeavesTheModel()
        Dim d = TempDir()
        Dim foreign = Path.Combine(d, "foreign.dat")
        ' A file whose only line names a different program.
        File.WriteAllText(foreign, "プログラム名,AnIsoTherm" & vbCrLf)
        For Each f2 In {Path.Combine(d, "missing.dat"), foreign}
            Block(1, 1, 1)
            ' References are kept so Assert.Same can show the arrays were not replaced.
            Dim nodes = NNelem, x = Xdata
            Fm = "first.dat"
            Dim f As New AnIsoFDat9
            f.Show()
            f.TextBox1.Text = f2
            Using a As New MsgAnswer(DialogResult.OK)
                f.Button1.PerformClick()
                ' Each refusal must show at least one message.
                Assert.NotEmpty(a.Texts)
            End Using
            Assert.Equal({20, 1, 1}, {Npoint, Nelem, Nmat})
            Assert.Same(nodes, NNelem)
            Assert.Same(x, Xdata)
            Assert.Equal({"first.dat", "test block"}, {Fm, Title})
            Assert.Equal(0, KdataChange)
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub DeletionRemovesTheElementItsNodesAndConditionsAndRenumbers()
        Block(2, 1, 1)
        NboundP = 2 : NboundS = 2 : Nforce = 2 : Nsurf = 1 : Nspring = 2
        ReDim NrestP(2), JdirectP(2, 3), VdirectP(2, 3), KBsurf(2, 2), JdirectS(2, 3), VdirectS(2, 3)
        ReDim KPforce(2), Force(2, 3), KPsurf(1, 2), Pnorm(1), KPspring(2, 2), Cspring(2, 3), Fspring(2, 3)
        NrestP(1) = NodeAt(0, 0, 0) : NrestP(2) = NodeAt(2, 0, 0) : JdirectP(2, 2) = 1
        KBsurf(1, 1) = 1 : KBsurf(1, 2) = 6 : KBsurf(2, 1) = 2 : KBsurf(2, 2) = 4 : VdirectS(2, 1) = 0.1
        KPforce(1) = NodeAt(1, 1, 1) : KPforce(2) = NodeAt(0, 1, 1) : Force(1, 1) = 7
        KPsurf(1, 1) = 1 : KPsurf(1, 2) = 2
        KPspring(1, 1) = NodeAt(2, 1, 1) : Cspring(1, 1) = -3
        KPspring(2, 1) = NodeAt(0, 0, 1) : KPspring(2, 2) = NodeAt(2, 0, 1)
        ' Element 2's node coordinates, as text in local order, to compare after the renumbering.
        Dim xyz(20) As String
        For k = 1 To 20
            Dim n = NNelem(2, k)
            xyz(k) = Xdata(n) & "," & Ydata(n) & "," & Zdata(n)
        Next
        Dim f As New FEM3Del1
        f.Show()
        ' The range 2 to 3 reaches past the last element. Nothing changes and KdataChange stays 0.
        f.TextBox1.Text = "2" : f.TextBox2.Text = "3"
        Press(f.Button1, DialogResult.OK)
        Assert.Equal({2, 32, 0}, {Nelem, Npoint, KdataChange})

        ' Deleting element 1 leaves the old element 2 as element 1, with its 20 nodes renumbered
        ' to 1..20 in the same local order.
        f.TextBox1.Text = "1" : f.TextBox2.Text = "1"
        Press(f.Button1, DialogResult.OK)
        Assert.Equal({1, 20, 1}, {Nelem, Npoint, KdataChange})
        For k = 1 To 20
            Dim n = NNelem(1, k)
            Assert.Equal(xyz(k), Xdata(n) & "," & Ydata(n) & "," & Zdata(n))
        Next
        Assert.Equal(Enumerable.Range(1, 20), Enumerable.Range(1, 20).Select(Function(k) NNelem(1, k)).OrderBy(Function(x) x))
        ' Conditions touching the deleted element go, and the rest are renumbered. The restraint
        ' on element 2, face 4 becomes element 1, face 4, keeping its VdirectS of 0.1.
        Assert.Equal({1, NodeAt(2, 0, 0), 1}, {NboundP, NrestP(1), JdirectP(1, 2)})
        Assert.Equal({1, 1, 4}, {NboundS, KBsurf(1, 1), KBsurf(1, 2)})
        Assert.Equal(0.1F, VdirectS(1, 1))
        Assert.Equal({1, NodeAt(1, 1, 1)}, {Nforce, KPforce(1)})
        Assert.Equal(7.0F, Force(1, 1))
        ' The surface load on element 1 is removed, as is spring 2, whose first node belonged only
        ' to element 1.
        Assert.Equal(0, Nsurf)
        Assert.Equal({1, NodeAt(2, 1, 1), 0}, {Nspring, KPspring(1, 1), KPspring(1, 2)})
        Assert.Equal(-3.0F, Cspring(1, 1))
        Assert.Equal({1, 1, 1, 0, 1}, {NboundPb, NboundSb, Nforceb, Nsurfb, Nspringb})
    End Sub
End Class
