''' <summary>
''' The analysis of AnIsoFCalc, through CalcStart as the batch form calls it (the form not
''' shown, KindBatch = 1, no box may show) and through the 計算開始 button.
''' </summary>
Public Class AnalysisTests

    ''' <summary>Runs the analysis as the batch form does; Fm goes to a new folder.</summary>
    Private Function RunBatch(f As AnIsoFCalc) As Integer
        Dim kres As Integer
        ' KindBatch = 1 is the batch mode. The empty a.Texts check below makes any message box
        ' shown in this mode fail the test.
        KindBatch = 1
        ' Fm sits in a fresh folder, so the result file modelR.dat and AnIsoFEM.tmp, both checked
        ' later, land there.
        DirOpen = TempDir()
        Fm = Path.Combine(DirOpen, "model.dat")
        Using a As New MsgAnswer(DialogResult.OK)
            f.CalcStart(kres)
            Assert.Empty(a.Texts)
        End Using
        Return kres
    End Function

    ''' <summary>Symmetry supports: every node on x = 0 fixed in x, on y = 0 in y, on z = 0 in z.</summary>
    Private Sub SymmetrySupports()
        ' A node lies on any of the three planes. A node on two or three planes appears once, with
        ' a flag for each plane it lies on.
        Dim rows = Enumerable.Range(1, Npoint).Where(Function(n) Xdata(n) = 0 OrElse Ydata(n) = 0 OrElse Zdata(n) = 0).ToList()
        NboundP = rows.Count
        ' The arrays are used from index 1.
        ReDim NrestP(NboundP), JdirectP(NboundP, 3), VdirectP(NboundP, 3)
        For i = 1 To NboundP
            Dim n = rows(i - 1)
            NrestP(i) = n
            JdirectP(i, 1) = If(Xdata(n) = 0, 1, 0)
            JdirectP(i, 2) = If(Ydata(n) = 0, 1, 0)
            JdirectP(i, 3) = If(Zdata(n) = 0, 1, 0)
        Next
    End Sub

    ''' <summary>The rows of the result file's section that starts at the line head (values after No.).</summary>
    Private Function Section(lines As String(), head As String) As Double()()
        Dim i = Array.IndexOf(lines, head)
        Assert.True(i > 0, head)
        ' Exactly Npoint rows follow the header, and each must carry node numbers 1, 2, … in
        ' order. Each row keeps only the values after the number: 3 for displacements, 7 for
        ' stresses.
        Return lines.Skip(i + 1).Take(Npoint).Select(Function(l, k)
                                                         Dim v = l.Split(","c)
                                                         Assert.Equal(k + 1, CInt(v(0)))
                                                         Return v.Skip(1).Select(Function(x) Val(x)).ToArray()
                                                     End Function).ToArray()
    End Function

    <Fact>
    Public Sub CubeUnderUniformTensionGivesUniformStressAndOrthotropicStrainsInTheResultFile()
        Block(1, 1, 1)
        ' With p = 10: δX = p/Ex·x = 10/1000·x = 0.01x, δY = -0.3·10/1000·y = -0.003y, δZ =
        ' -0.25·10/250·z = -0.01z, as the asserts below expect.
        EJoung(1, 1) = 1000 : EJoung(1, 2) = 500 : EJoung(1, 3) = 250
        Gshear(1, 1) = 400 : Gshear(1, 2) = 200 : Gshear(1, 3) = 100
        Rnyu(1, 1) = 0.3 : Rnyu(1, 2) = 0.2 : Rnyu(1, 3) = 0.25
        SymmetrySupports()
        Nsurf = 1
        ReDim KPsurf(1, 2), Pnorm(1)
        ' A negative normal pressure pulls the face outward, giving σX = +10 everywhere.
        KPsurf(1, 1) = 1 : KPsurf(1, 2) = 4 : Pnorm(1) = -10     '面4（x = 1）を p = 10 で引く
        Dim f As New AnIsoFCalc
        Assert.Equal(0, RunBatch(f))

        ' The result file takes the model name with R added, and AnIsoFEM.tmp holds Fm and Fy.
        Assert.Equal(Path.Combine(DirOpen, "modelR.dat"), Fy)
        Assert.Equal({Fm, Fy}, File.ReadAllLines(Path.Combine(DirOpen, "AnIsoFEM.tmp")))
        Dim lines = File.ReadAllLines(Fy)
        Assert.Equal({"プログラム名,AnIsoFEM解析結果", "test block", "節点数,20", "要素数,1", "節点変位,No.,δX,δY,δZ"}, lines.Take(5))
        ' 5 header lines, 20 displacement rows, a stress header and 20 stress rows make 46 lines.
        Assert.Equal(5 + 2 * Npoint + 1, lines.Length)
        Dim disp = Section(lines, "節点変位,No.,δX,δY,δZ")
        Dim sig = Section(lines, "節点応力,No.,σX,σY,σZ,τXY,τYZ,τZX,ミーゼス応力")
        For n = 1 To Npoint
            ' δx = pL/Ex·x, εy = -νxy·p/Ex, εz = -νzx·p/Ez
            Assert.Equal({0.01 * Xdata(n), -0.003 * Ydata(n), -0.01 * Zdata(n)}, disp(n - 1), New Tol(0.000001))
            ' Under uniaxial tension the Mises stress equals σX, which is 10.
            Assert.Equal(New Double() {10, 0, 0, 0, 0, 0, 10}, sig(n - 1), New Tol(0.0001))
        Next
        Dim last = f.TextBox1.Lines.Where(Function(l) l <> "").ToArray()
        Assert.StartsWith("最大変位量", last(last.Length - 2))
        Assert.StartsWith("最大ミーゼス応力", last(last.Length - 1))
        ' Substring(9) skips the label, and the number read after it must be 10 to 3 decimals.
        Assert.Equal(10, Val(last(last.Length - 1).Substring(9)), 3)
        Assert.Contains("（節点", last(last.Length - 1))
    End Sub

    <Fact>
    Public Sub ForcedDisplacementOnRestrainedFacesGivesTheMatchingStress()
        Block(2, 1, 1, 1, 1000, 0.3)
        ' 面6（x = 0）X、面3（y = 0）Y、面1（z = 0）Z、要素2の面4（x = 2）に δX = 0.002
        Dim faces = {{1, 6, 1}, {1, 3, 2}, {2, 3, 2}, {1, 1, 3}, {2, 1, 3}, {2, 4, 1}}
        ' Each row of faces gives element, face and the restrained direction. Only row 6 gets a
        ' value: δX = 0.002 over length 2, so εx = 0.001 and σx = 1 with E = 1000.
        NboundS = 6
        ReDim KBsurf(6, 2), JdirectS(6, 3), VdirectS(6, 3)
        For i = 1 To 6
            KBsurf(i, 1) = faces(i - 1, 0) : KBsurf(i, 2) = faces(i - 1, 1)
            JdirectS(i, faces(i - 1, 2)) = 1
        Next
        VdirectS(6, 1) = 0.002
        Dim f As New AnIsoFCalc
        Assert.Equal(0, RunBatch(f))

        Dim lines = File.ReadAllLines(Fy)
        Dim disp = Section(lines, "節点変位,No.,δX,δY,δZ")
        Dim sig = Section(lines, "節点応力,No.,σX,σY,σZ,τXY,τYZ,τZX,ミーゼス応力")
        For n = 1 To Npoint
            ' εx = 0.002 / 2、σx = E·εx = 1、横ひずみ -ν·εx
            Assert.Equal({0.001 * Xdata(n), -0.0003 * Ydata(n), -0.0003 * Zdata(n)}, disp(n - 1), New Tol(0.000001))
            ' Take(6) leaves out the Mises column.
            Assert.Equal(New Double() {1, 0, 0, 0, 0, 0}, sig(n - 1).Take(6), New Tol(0.00001))
        Next
    End Sub

    <Fact>
    Public Sub CoordinateLoadGravityAndRotationAssembleToTheirTotals()
        Block(2, 1, 1)
        SymmetrySupports()
        SpecWeight(1) = 2
        KindGrav = 1
        GravMulti(1) = 0 : GravMulti(2) = 0 : GravMulti(3) = -1.5F
        ' ρ = 2/9.8 and ω = 2π·0.5 = π. The force in Y is ρω²·∫y dV, which is the volume 2 times a
        ' mean y of 0.5; Z works the same way.
        KindRevF = 1 : RevPS = 0.5 : AccGrav = 9.8F          'X軸回り：物体力 ρω²(0, y, z)
        NforceA = 1
        ReDim XFA(1), YFA(1), ZFA(1), ForceA(1, 3)
        XFA(1) = 1.5 : YFA(1) = 0.25 : ZFA(1) = 0.75 : ForceA(1, 1) = 5   '要素2の中の点
        Dim f As New AnIsoFCalc
        Assert.Equal(0, RunBatch(f))

        Dim rw2 = 2 / 9.8 * Math.PI ^ 2 * 2         'ρω² × 体積
        ' Fload holds three entries per node, node m at 3m-2 to 3m, so 3n + j over n = 0 to
        ' Npoint-1 sums direction j over all nodes.
        Dim sum = Enumerable.Range(1, 3).Select(Function(j) Enumerable.Range(0, Npoint).Sum(Function(n) f.Fload(3 * n + j))).ToArray()
        ' The X total is the point load 5 alone. Z adds the weight 2·2·(-1.5) = -6 to the rotation
        ' term.
        Assert.Equal({5, rw2 * 0.5, 2 * 2 * -1.5 + rw2 * 0.5}, sum, New Tol(0.00001))
        ' 座標位置荷重は要素2の20節点だけに配分される
        Dim elem2 = Enumerable.Range(1, 20).Select(Function(k) NNelem(2, k)).ToList()
        For n = 1 To Npoint
            ' The X entries are zero for every node outside element 2. The shared nodes at x = 1
            ' belong to element 2 as well.
            If Not elem2.Contains(n) Then Assert.Equal(0, f.Fload(3 * n - 2))
        Next
    End Sub

    <Fact>
    Public Sub ModelsWithoutEnoughSupportsAreRefused()
        Block(1, 1, 1)
        Nsurf = 1
        ReDim KPsurf(1, 2), Pnorm(1)
        KPsurf(1, 1) = 1 : KPsurf(1, 2) = 4 : Pnorm(1) = -10
        ' 支持なし：データチェックで中止
        Dim f As New AnIsoFCalc
        ' The data check stops the run with -1 before any result file is written.
        Assert.Equal(-1, RunBatch(f))
        Assert.Contains(f.TextBox1.Lines, Function(l) l.StartsWith("データに1個のエラーがあります"))
        Assert.False(File.Exists(Path.Combine(DirOpen, "modelR.dat")))

        ' 節点1のX方向だけの支持：剛体変位が残り、単独計算（計算開始ボタン）ではメッセージボックス
        NboundP = 1
        ReDim NrestP(1), JdirectP(1, 3), VdirectP(1, 3)
        NrestP(1) = 1 : JdirectP(1, 1) = 1
        ' KindBatch = 0 is the run from the button. A single support leaves rigid-body motion, so
        ' exactly one box appears, and the same text also goes to the text box.
        KindBatch = 0
        f.Show()
        Using a As New MsgAnswer(DialogResult.OK)
            f.Button1.PerformClick()
            Assert.Single(a.Texts)
            Assert.StartsWith("拘束条件が不足しています", a.Texts(0))
        End Using
        Assert.Contains(f.TextBox1.Lines, Function(l) l.StartsWith("拘束条件が不足しています"))
        f.Close()
    End Sub

    ''' <summary>Compares numbers to within an absolute tolerance.</summary>
    Private Class Tol
        Implements IEqualityComparer(Of Double)
        Private ReadOnly Eps As Double
        Public Sub New(eps As Double)
            Me.Eps = eps
        End Sub
        Public Overloads Function Equals(x As Double, y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(x - y) <= Eps
        End Function
        Public Overloads Function GetHashCode(obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            ' A constant hash leaves the decision to Equals, so values within Eps are never told
            ' apart by their hash.
            Return 0
        End Function
    End Class
End Class
