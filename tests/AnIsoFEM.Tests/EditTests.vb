''' <summary>
''' Model editing: move (AnalDat8), join (AnIsoFDat9), delete elements (FEM3Del1), each through its
''' text boxes and 設定 button.
''' </summary>
Public Class EditTests

    Private Sub Press(b As Button, ParamArray replies As DialogResult())
        Using a As New MsgAnswer(replies)
            b.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub MoveShiftsNodesAndCoordinateLoads()
        Block(1, 1, 1)
        NforceA = 1
        ReDim XFA(1), YFA(1), ZFA(1), ForceA(1, 3)
        XFA(1) = 0.5 : YFA(1) = 0.5 : ZFA(1) = 1
        Dim n = NodeAt(1, 1, 1)
        Dim f As New AnalDat8
        f.Show()
        f.TextBox1.Text = "1" : f.TextBox2.Text = "-2" : f.TextBox3.Text = "0.5"
        Press(f.Button1, DialogResult.OK)
        Assert.Equal({2.0F, -1.0F, 1.5F}, {Xdata(n), Ydata(n), Zdata(n)})
        Assert.Equal({1.5F, -1.5F, 1.5F}, {XFA(1), YFA(1), ZFA(1)})
        Assert.Equal(1, KdataChange)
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
        Dim xyz(20) As String
        For k = 1 To 20
            Dim n = NNelem(2, k)
            xyz(k) = Xdata(n) & "," & Ydata(n) & "," & Zdata(n)
        Next
        Dim f As New FEM3Del1
        f.Show()
        f.TextBox1.Text = "2" : f.TextBox2.Text = "3"
        Press(f.Button1, DialogResult.OK)
        Assert.Equal({2, 32, 0}, {Nelem, Npoint, KdataChange})

        f.TextBox1.Text = "1" : f.TextBox2.Text = "1"
        Press(f.Button1, DialogResult.OK)
        Assert.Equal({1, 20, 1}, {Nelem, Npoint, KdataChange})
        For k = 1 To 20
            Dim n = NNelem(1, k)
            Assert.Equal(xyz(k), Xdata(n) & "," & Ydata(n) & "," & Zdata(n))
        Next
        Assert.Equal(Enumerable.Range(1, 20), Enumerable.Range(1, 20).Select(Function(k) NNelem(1, k)).OrderBy(Function(x) x))
        Assert.Equal({1, NodeAt(2, 0, 0), 1}, {NboundP, NrestP(1), JdirectP(1, 2)})
        Assert.Equal({1, 1, 4}, {NboundS, KBsurf(1, 1), KBsurf(1, 2)})
        Assert.Equal(0.1F, VdirectS(1, 1))
        Assert.Equal({1, NodeAt(1, 1, 1)}, {Nforce, KPforce(1)})
        Assert.Equal(7.0F, Force(1, 1))
        Assert.Equal(0, Nsurf)
        Assert.Equal({1, NodeAt(2, 1, 1), 0}, {Nspring, KPspring(1, 1), KPspring(1, 2)})
        Assert.Equal(-3.0F, Cspring(1, 1))
        Assert.Equal({1, 1, 1, 0, 1}, {NboundPb, NboundSb, Nforceb, Nsurfb, Nspringb})
    End Sub
End Class
