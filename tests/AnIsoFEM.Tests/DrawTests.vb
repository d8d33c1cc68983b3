''' <summary>
''' Tests of the model drawing, all on the two-cube model that Block(2, 1, 1) sets up. They cover
''' the X3D file written by X3Dout, the view fit and back-to-front face order from ViewSet,
''' ViewPoint and FaceOrder, and the drawing form opened from the menu. Each test rebuilds the model
''' itself because everything works through shared module state such as Npoint, Xdata and NfaceOut.
''' The expectations take the model as two unit cubes of 20 nodes side by side in X, so 10 of their
''' 12 faces are outer faces.
''' </summary>
Public Class DrawTests
    ''' <summary>
    ''' Splits on spaces, commas, line breaks and tabs, drops empty pieces, and parses each piece
    ''' with the invariant culture, so the decimal point reads the same under any locale.
    ''' </summary>
    Private Shared Function Numbers(s As String) As Single()
        Return s.Split({" "c, ","c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries).
            Select(Function(v) Single.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub X3DFileOfTwoCubesHoldsTheTenOuterFacesAndTheNodes()
        Block(2, 1, 1)
        ' With the face count cleared, the assertions below expect the writer to produce the ten
        ' outer faces on its own.
        NfaceOut = 0
        Dim f = Path.Combine(TempDir(), "two.x3d")
        Using w As New X3Dout
            w.X3DFileOut(f)
        End Using
        Dim doc As New System.Xml.XmlDocument
        doc.Load(f)
        Dim idx = Numbers(doc.SelectSingleNode("//Shape/IndexedFaceSet/@coordIndex").Value)
        Dim pts = Numbers(doc.SelectSingleNode("//IndexedFaceSet/Coordinate/@point").Value)
        ' Ten faces, each with eight node indices and a -1 terminator: 10 × 9 = 90 entries.
        Assert.Equal(90, idx.Length)
        Assert.Equal(3 * Npoint, pts.Length)
        For n = 1 To Npoint
            ' Point n sits at offset 3n − 3, so the file lists nodes in 1-based order, and
            ' coordIndex value q below refers to node q + 1.
            Assert.Equal({Xdata(n), Ydata(n), Zdata(n)}, pts.Skip(3 * n - 3).Take(3).ToArray())
        Next
        Dim sides As New List(Of String)
        For i = 0 To 9
            Dim p = idx.Skip(9 * i).Take(8).Select(Function(v) CInt(v)).ToArray()
            Assert.Equal(-1, idx(9 * i + 8))
            ' 隣り合う節点は半辺の間隔（面表の順）、法線は外向き、共有面 x = 1 は出ない
            Dim nx As Single = 0, ny As Single = 0, nz As Single = 0
            For k = 0 To 7
                Dim a = p(k), b = p((k + 1) Mod 8)
                ' An 8-node face of a unit cube runs corner, mid-side, corner and so on, so each
                ' step around the loop is half an edge, 0.5.
                Assert.Equal(0.5, Math.Sqrt((pts(3 * b) - pts(3 * a)) ^ 2 + (pts(3 * b + 1) - pts(3 * a + 1)) ^ 2 + (pts(3 * b + 2) - pts(3 * a + 2)) ^ 2), 4)
                ' Newell's method: summed over the closed loop, these terms give a face normal
                ' whose sign follows the loop's turning sense.
                nx += (pts(3 * a + 1) - pts(3 * b + 1)) * (pts(3 * a + 2) + pts(3 * b + 2))
                ny += (pts(3 * a + 2) - pts(3 * b + 2)) * (pts(3 * a) + pts(3 * b))
                nz += (pts(3 * a) - pts(3 * b)) * (pts(3 * a + 1) + pts(3 * b + 1))
            Next
            Dim c = Enumerable.Range(0, 3).Select(Function(j) p.Average(Function(q) pts(3 * q + j))).ToArray()
            ' The model's centre is (1, 0.5, 0.5). For face x = 2 the centroid is (2, 0.5, 0.5),
            ' so the check needs nx > 0.
            Assert.True(nx * (c(0) - 1) + ny * (c(1) - 0.5) + nz * (c(2) - 0.5) > 0)
            ' Only the shared face would have its centroid at x = 1.
            Assert.NotEqual(1.0, c(0), 4)
            sides.Add(String.Join(",", c.Select(Function(v) v.ToString("0.0", Globalization.CultureInfo.InvariantCulture))))
        Next
        ' Ten distinct centroids, rounded to one decimal, show that no face is written twice.
        Assert.Equal(10, sides.Distinct().Count())
    End Sub

    <Fact>
    Public Sub ViewFitsTheModelBoxAndOrdersFacesBackToFront()
        Block(2, 1, 1)
        Elem3DPrep()
        Dim px, py, pz, qx, qy, qz As Single
        ' The angle pairs include 200, negative values and a straight-down view. Every one must
        ' fit the box corners into a 400 × 300 picture.
        For Each ang In {({30, 20}), ({0, 0}), ({90, 0}), ({-45, 60}), ({200, -30}), ({0, 90})}
            ViewSet(ang(0), ang(1), 400, 300)
            Dim xs As New List(Of Single), ys As New List(Of Single)
            For i = 0 To 7
                ' Bits 0, 1 and 2 of i pick x = 0 or 2, y = 0 or 1 and z = 0 or 1, covering all
                ' eight corners.
                ViewPoint(2 * (i And 1), (i And 2) \ 2, (i And 4) \ 4, px, py, pz)
                xs.Add(px) : ys.Add(py)
            Next
            Assert.InRange(xs.Min(), 0, 400) : Assert.InRange(xs.Max(), 0, 400)
            Assert.InRange(ys.Min(), 0, 300) : Assert.InRange(ys.Max(), 0, 300)
            ' The fit must also nearly fill the picture in at least one direction: more than 350
            ' of 400 wide or more than 260 of 300 high.
            Assert.True(xs.Max() - xs.Min() > 350 Or ys.Max() - ys.Min() > 260)
        Next
        ' 正面（水平0度・垂直0度）: X が右、Z が上、Y = 0 の面が手前で最後に描かれる
        ViewSet(0, 0, 400, 300)
        ViewPoint(0, 0, 0, px, py, pz)
        ViewPoint(2, 1, 1, qx, qy, qz)
        ' Screen y grows downward, so qy < py puts the far corner higher. A smaller z marks the
        ' point that is farther back.
        Assert.True(qx > px And qy < py And qz < pz)
        Dim order() As Integer = Nothing
        FaceOrder(order, Xdata, Ydata, Zdata)
        ' order is 1-based, so its length minus one is the face count.
        Assert.Equal(10, order.Length - 1)
        ' The last two faces drawn are face 3 of their elements, and the first two are face 5.
        For Each i In {order(9), order(10)}
            Assert.Equal(3, KfaceOut(i, 2))
        Next
        For Each i In {order(1), order(2)}
            Assert.Equal(5, KfaceOut(i, 2))
        Next
    End Sub

    <Fact>
    Public Sub StructureDrawingFromTheMenuPaintsTheFaces()
        Block(2, 1, 1)
        Dim menu As New AnIsoFMenu
        menu.MenuFile5.PerformClick()
        ' Single fails unless exactly one FEM3DDraw form is open.
        Dim d = Application.OpenForms.OfType(Of FEM3DDraw)().Single()
        Try
            Dim w = d.PictureBox1.Width, h = d.PictureBox1.Height
            ' 開いたまま別のデータを読んでも、その外郭面で描き直す
            For Each n In {2, 1}
                Block(n, 1, 1)
                Using bmp As New System.Drawing.Bitmap(w, h)
                    d.PictureBox1.DrawToBitmap(bmp, New System.Drawing.Rectangle(0, 0, w, h))
                    ' A corner pixel stays white background, while the centre must be painted.
                    Assert.Equal(System.Drawing.Color.White.ToArgb(), bmp.GetPixel(2, 2).ToArgb())
                    Assert.NotEqual(System.Drawing.Color.White.ToArgb(), bmp.GetPixel(w \ 2, h \ 2).ToArgb())
                End Using
            Next
            Assert.Equal(6, NfaceOut)
        Finally
            ' Closing in Finally keeps a failed test from leaving a FEM3DDraw in OpenForms for the
            ' next test.
            d.Close()
            menu.Dispose()
        End Try
    End Sub
End Class
