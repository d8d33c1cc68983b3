Public Class BatchVolumeTests

    ''' <summary>
    ''' Two unit cubes side by side; the top corner (2,1,1) of the second is raised to (2,1,2),
    ''' edges kept straight (mid-side nodes at the edge midpoints): its top face is
    ''' z = 1 + (x - 1)y, so its volume is 1 + 1/4. The first cube is of a second material;
    ''' weights are volume × SpecWeight.
    ''' </summary>
    <Fact>
    Public Sub VolumeOfDistortedElementIsExact()
        Block(2, 1, 1)
        Dim n17 = NodeAt(2, 1, 1), n16 = NodeAt(2, 0.5, 1), n18 = NodeAt(1.5, 1, 1), n11 = NodeAt(2, 1, 0.5)
        Zdata(n17) = 2 : Zdata(n16) = 1.5 : Zdata(n18) = 1.5 : Zdata(n11) = 1
        Nmat = 2
        ReDim Preserve SpecWeight(2)
        SpecWeight(1) = 2 : SpecWeight(2) = 3
        NumMat(1) = 2
        Using f As New AnIsoFVol
            f.Show()
            Assert.Equal(1.25, f.VolMat(1), 4)
            Assert.Equal(1.0, f.VolMat(2), 4)
            Assert.Equal(2.25, f.VolMat(0), 4)
            Assert.Equal(2.5, f.WeightMat(1), 4)
            Assert.Equal(2.5 + 3.0, f.WeightMat(0), 4)
        End Using
    End Sub

    ''' <summary>nx unit cubes in a row, bottom faces fixed, a load at the top corner (nx,1,1); written to f.</summary>
    Private Sub CantileverFile(nx As Integer, f As String)
        Block(nx, 1, 1)
        NboundS = nx
        ReDim KBsurf(nx, 2), JdirectS(nx, 3), VdirectS(nx, 3)
        For i = 1 To nx
            KBsurf(i, 1) = i : KBsurf(i, 2) = 1
            JdirectS(i, 1) = 1 : JdirectS(i, 2) = 1 : JdirectS(i, 3) = 1
        Next
        Nforce = 1
        ReDim KPforce(1), Force(1, 3)
        KPforce(1) = NodeAt(nx, 1, 1) : Force(1, 1) = 1
        DfileOutU(f)
    End Sub

    ''' <summary>
    ''' Two good files and a broken one (cut off in the element table) run through the batch form's
    ''' routine with no box shown: one line each, a result file for each good one, none for the
    ''' broken one; afterwards the last good file is the model again, with Fm, Fy and the recent list.
    ''' </summary>
    <Fact>
    Public Sub BatchAnalysesGoodFilesAndReportsTheBrokenOneWithoutStopping()
        DirOpen = TempDir()
        Dim good1 = Path.Combine(DirOpen, "one.dat"), good2 = Path.Combine(DirOpen, "two.dat"), bad = Path.Combine(DirOpen, "bad.dat")
        CantileverFile(1, good1)
        CantileverFile(3, bad)
        File.WriteAllLines(bad, File.ReadAllLines(bad).Take(24))
        CantileverFile(2, good2)
        UFileA(1) = ""
        KindBatch = 1
        Using f As New AnIsoFCalB, a As New MsgAnswer(DialogResult.OK)
            f.BatchCalc({good1, good2, bad})
            Assert.Empty(a.Texts)
            Dim lines = f.TextBox1.Lines.Where(Function(l) l <> "").ToArray()
            Assert.Equal(3, lines.Length)
            Assert.Contains(Path.Combine(DirOpen, "oneR.dat"), lines(0))
            Assert.Contains(Path.Combine(DirOpen, "twoR.dat"), lines(1))
            Assert.StartsWith(bad, lines(2))
            Assert.Contains("読み込めません", lines(2))
        End Using
        Assert.True(File.Exists(Path.Combine(DirOpen, "oneR.dat")))
        Assert.False(File.Exists(Path.Combine(DirOpen, "badR.dat")))
        Assert.Equal(2, Nelem)
        Assert.Equal(2, NboundS)
        Assert.Equal(good2, Fm)
        Assert.Equal(Path.Combine(DirOpen, "twoR.dat"), Fy)
        Assert.Equal(good2, UFileA(1))
        Assert.Equal({Fm, Fy}, File.ReadAllLines(Path.Combine(DirOpen, "AnIsoFEM.tmp")))
    End Sub
End Class
