''' <summary>
''' Tests of the post-processing form FEM3Post. A test builds a model with Block and writes a result
''' file with WriteResult. It then sets the shared Fy to that file and KindPost to choose what is
''' shown, before Show reads the file and either fills the view or refuses the file and closes
''' itself. The rounding, file-reading and colour-band routines are also called directly on a form
''' that is never shown.
''' </summary>
Public Class PostTests

    ''' <summary>
    ''' Writes a result file (the layout of AnIsoFCalc.ResultOut) for n nodes into folder d, value k (δX..ミーゼス) of node i
    ''' being v(i, k).
    ''' </summary>
    Private Function WriteResult(d As String, n As Integer, v As Func(Of Integer, Integer, Double)) As String
        Dim file = Path.Combine(d, "beamR.dat")
        Dim w As New StreamWriter(file)
        w.WriteLine("プログラム名,AnIsoFEM解析結果")
        w.WriteLine("test block")
        w.WriteLine("節点数," & n)
        w.WriteLine("要素数,1")
        w.WriteLine("節点変位,No.,δX,δY,δZ")
        For i = 1 To 2 * n
            If i = n + 1 Then w.WriteLine("節点応力,No.,σX,σY,σZ,τXY,τYZ,τZX,ミーゼス応力")
            ' i runs over 2n rows, and node restarts at 1 for the stress block. k covers 1 to 3
            ' for displacements and 4 to 10 for stresses. Str puts a leading space before a
            ' non-negative number.
            Dim node = (i - 1) Mod n + 1, line = CStr(node)
            For k = If(i > n, 4, 1) To If(i > n, 10, 3)
                line &= "," & Str(v(node, k))
            Next
            w.WriteLine(line)
        Next
        w.Close()
        Return file
    End Function

    ''' <summary>f × k × (i - 7), negated for odd k: even values peak at the last node, odd ones at node 1.</summary>
    Private Function Ramp(f As Double) As Func(Of Integer, Integer, Double)
        ' For 20 nodes i - 7 runs from -6 to 13. Even k gives 13k at node 20 and -6k at node 1;
        ' odd k gives 6k at node 1 and -13k at node 20.
        Return Function(i, k) f * k * (i - 7) * If(k Mod 2 = 0, 1, -1)
    End Function

    <Fact>
    Public Sub KeyValuesShowEachLargestAndSmallestWithItsNode()
        Block(1, 1, 1)
        Fy = WriteResult(TempDir(), 20, Ramp(1))
        ' Grid row k - 1 holds value k, with its largest value, that value's node, its smallest
        ' value and that value's node in cells 1 to 4. Row 3 (k = 4) is σX.
        KindPost = 4
        Using p As New FEM3Post
            p.Show()
            For k = 1 To 10
                Dim row = p.DataGrid1.Rows(k - 1)
                Dim even = (k Mod 2 = 0)
                Assert.Equal(If(even, 13 * k, 6 * k), Val(row.Cells(1).Value))
                Assert.Equal(If(even, 20, 1), Val(row.Cells(2).Value))
                Assert.Equal(If(even, -6 * k, -13 * k), Val(row.Cells(3).Value))
                Assert.Equal(If(even, 1, 20), Val(row.Cells(4).Value))
            Next
            Assert.Equal("σX", p.DataGrid1.Rows(3).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ContourGoesFromBlueToRedAndTheDeformedShapeStartsAtATenth()
        Block(2, 1, 1)
        ' Every value of node i is its X coordinate, so the contour and the displacement both grow
        ' from 0 at X = 0 to 2 at X = 2.
        Fy = WriteResult(TempDir(), Npoint, Function(i, k) Xdata(i))
        KindPost = 1
        Using p As New FEM3Post
            p.Show()
            Dim w = p.PictureBox1.Width, h = p.PictureBox1.Height, bmp As New Drawing.Bitmap(w, h)
            p.PictureBox1.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, w, h))
            Dim blue As New List(Of Integer), red As New List(Of Integer)
            For x = 0 To w - 171
                For y = 0 To h - 1
                    Dim c = bmp.GetPixel(x, y).ToArgb()
                    If c = Drawing.Color.Blue.ToArgb() Then blue.Add(x)
                    If c = Drawing.Color.Red.ToArgb() Then red.Add(x)
                Next
            Next
            'X = 0 の端が青、X = 2 の端が赤
            Assert.True(blue.Count > 100 And red.Count > 100)
            ' Every blue pixel column must lie left of every red one.
            Assert.True(blue.Max() < red.Min())
        End Using
        ' A node at X = 2 moves by (2, 2, 2), of length 2√3 ≈ 3.464. A tenth of the size 2 is 0.2,
        ' and 0.2 / 3.464 ≈ 0.0577.
        KindPost = 2
        Using p As New FEM3Post
            p.Show()
            '最大変位 √3 × 2 が外郭寸法 2 の 1/10 に見える倍率
            Assert.Equal(0.0577, Val(p.TextBox3.Text), 6)
        End Using
    End Sub

    <Fact>
    Public Sub AResultOfAnotherModelOrKindIsRefusedWithAMessage()
        Dim d = TempDir()
        Block(2, 1, 1)
        Dim other = Path.Combine(d, "model.dat")
        File.WriteAllLines(other, {"プログラム名,AnIsoFEM", "要素の種類,0"})
        ' The result file has 20 nodes while Block(2, 1, 1) has 32, so it is refused over 節点数. The
        ' model file is refused as not being a result file. Either way Show closes the form.
        For Each f In {WriteResult(d, 20, Ramp(1)), other}
            Fy = f
            KindPost = 1
            Using a As New MsgAnswer(DialogResult.OK), p As New FEM3Post
                p.Show()
                Assert.True(p.IsDisposed)
                Assert.Contains(If(f = other, "解析結果ファイルとは違います", "節点数"), a.Texts.Single())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub RoundedCopyKeepsTheLayoutWithValuesToNDigits()
        Block(1, 1, 1)
        Dim d = TempDir()
        ' With f = 0.0123456789, value 1 of node 1 is 0.074074… → 0.0741, value 1 of node 20 is
        ' -0.160493… → -0.16, and value 10 of node 20 is 1.60493… → 1.6 at 3 digits.
        Dim fin = WriteResult(d, 20, Ramp(0.0123456789)), fout = Path.Combine(d, "beamRM.dat")
        Dim kh As Integer
        Using p As New FEM3Post
            p.ResultRound(fin, fout, 3)
            Dim a = File.ReadAllLines(fin), b = File.ReadAllLines(fout)
            Assert.Equal(a.Length, b.Length)
            For Each i In {0, 1, 2, 3, 4, 25}
                Assert.Equal(a(i), b(i))
            Next
            p.ResultFileIn(fout, kh)
            Assert.Equal(0, kh)
            Assert.Equal(0.0741F, p.ResVal(1, 1))
            Assert.Equal(-0.16F, p.ResVal(20, 1))
            Assert.Equal(1.6F, p.ResVal(20, 10))
            ' Rounding a file onto itself must give the same text as writing the result to a new
            ' file.
            p.ResultRound(fin, fin, 3)
            Assert.Equal(b, File.ReadAllLines(fin))
        End Using
    End Sub

    <Fact>
    Public Sub RoundingToSignificantDigits()
        ' Each row is value, digits, expected. 9.9996 to 4 digits carries over to 10, and -2.5 to
        ' 1 digit goes away from zero to -3. 0 must come back exactly, because the tolerance is
        ' relative to the expected value.
        Dim cases(,) As Double = {{123456, 3, 123000}, {-0.0123456, 3, -0.0123}, {1.23456E-20, 3, 1.23E-20},
            {-9.87654E-33, 2, -9.9E-33}, {9.9996, 4, 10}, {-2.5, 1, -3}, {0, 3, 0}, {1000, 1, 1000}}
        Using p As New FEM3Post
            For i = 0 To cases.GetLength(0) - 1
                Dim r = p.RoundDigit(cases(i, 0), CInt(cases(i, 1)))
                Assert.True(Math.Abs(r - cases(i, 2)) <= 0.000000000001 * Math.Abs(cases(i, 2)), cases(i, 0) & " -> " & r)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ColourBandOfAValueAtTheBandEdges()
        Using p As New FEM3Post
            ' Over 0 to 10 the ten bands are 1 unit wide. A value on an inner edge goes to the
            ' upper band, the top value stays in band 10, and a zero-width range gives band 1.
            Assert.Equal({1, 1, 2, 6, 10, 10}, {0, 0.999F, 1, 5, 9.999F, 10}.Select(Function(v) p.ColorBand(v, 0, 10)).ToArray())
            Assert.Equal({1, 6, 10}, {-5, 0, 5}.Select(Function(v) p.ColorBand(v, -5, 5)).ToArray())
            Assert.Equal(1, p.ColorBand(3, 3, 3))
        End Using
    End Sub
End Class
