''' <summary>
''' Builds models in AnIsoFCom for the tests: blocks of 20-node hexahedra in the node order of
''' AnIsoFCom's Rnode, Snode, Tnode, nodes shared between neighbouring elements.
''' </summary>
Public Module TestModel

    ''' <summary>(r, s, t) of local nodes 1..20 (row k - 1).</summary>
    Public ReadOnly NodeRST(,) As Integer = {
        {-1, -1, -1}, {0, -1, -1}, {1, -1, -1}, {1, 0, -1}, {1, 1, -1}, {0, 1, -1}, {-1, 1, -1}, {-1, 0, -1},
        {-1, -1, 0}, {1, -1, 0}, {1, 1, 0}, {-1, 1, 0},
        {-1, -1, 1}, {0, -1, 1}, {1, -1, 1}, {1, 0, 1}, {1, 1, 1}, {0, 1, 1}, {-1, 1, 1}, {-1, 0, 1}}

    ''' <summary>
    ''' A block of nx × ny × nz cubes of side a from the origin (element numbers run fastest in x),
    ''' one isotropic material (E, ν, G = E / 2(1 + ν)), no supports or loads.
    ''' </summary>
    Public Sub Block(nx As Integer, ny As Integer, nz As Integer, Optional a As Single = 1,
                     Optional e As Single = 1000, Optional nu As Single = 0.3)
        Dim nodes As New Dictionary(Of String, Integer)
        Dim xs As New List(Of Single), ys As New List(Of Single), zs As New List(Of Single)
        Ndim = 3 : Mprop = 10 : Ngaus = 3 : KindElem = 0
        Title = "test block"
        Nelem = nx * ny * nz
        ReDim NNelem(Nelem, 20), NumMat(Nelem)
        Dim ie As Integer = 0
        For iz = 0 To nz - 1
            For iy = 0 To ny - 1
                For ix = 0 To nx - 1
                    ie += 1
                    NumMat(ie) = 1
                    For k = 1 To 20
                        Dim i = 2 * ix + 1 + NodeRST(k - 1, 0), j = 2 * iy + 1 + NodeRST(k - 1, 1), l = 2 * iz + 1 + NodeRST(k - 1, 2)
                        Dim key = i & "," & j & "," & l
                        If Not nodes.ContainsKey(key) Then
                            nodes(key) = nodes.Count + 1
                            xs.Add(i * a / 2) : ys.Add(j * a / 2) : zs.Add(l * a / 2)
                        End If
                        NNelem(ie, k) = nodes(key)
                    Next
                Next
            Next
        Next
        Npoint = nodes.Count
        ReDim Xdata(Npoint), Ydata(Npoint), Zdata(Npoint)
        For n = 1 To Npoint
            Xdata(n) = xs(n - 1) : Ydata(n) = ys(n - 1) : Zdata(n) = zs(n - 1)
        Next
        Nmat = 1
        ReDim SpecWeight(1), EJoung(1, 3), Gshear(1, 3), Rnyu(1, 3)
        For j = 1 To 3
            EJoung(1, j) = e
            Gshear(1, j) = e / (2 * (1 + nu))
            Rnyu(1, j) = nu
        Next
        NboundP = 0 : NboundS = 0 : Nforce = 0 : NforceA = 0 : Nsurf = 0 : Nspring = 0
        ReDim NrestP(0), JdirectP(0, 3), VdirectP(0, 3), KBsurf(0, 2), JdirectS(0, 3), VdirectS(0, 3)
        ReDim KPforce(0), Force(0, 3), XFA(0), YFA(0), ZFA(0), ForceA(0, 3), KPsurf(0, 2), Pnorm(0)
        ReDim KPspring(0, 2), Cspring(0, 3), Fspring(0, 3)
        NboundPb = 0 : NboundSb = 0 : Nforceb = 0 : Nsurfb = 0 : Nspringb = 0
        KindGrav = 0 : KindRevF = 0 : RevPS = 0 : AccGrav = 9.8F
        GravMulti(1) = 0 : GravMulti(2) = 0 : GravMulti(3) = -1
        KdataChange = 0
    End Sub

    ''' <summary>The node at (x, y, z), or 0.</summary>
    Public Function NodeAt(x As Single, y As Single, z As Single) As Integer
        For n = 1 To Npoint
            If Math.Abs(Xdata(n) - x) < 0.0001 AndAlso Math.Abs(Ydata(n) - y) < 0.0001 AndAlso Math.Abs(Zdata(n) - z) < 0.0001 Then Return n
        Next
        Return 0
    End Function

    ''' <summary>A new empty folder under the system's temporary folder.</summary>
    Public Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "AnIsoFEM.Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Module
