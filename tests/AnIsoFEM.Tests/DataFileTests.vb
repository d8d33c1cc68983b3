''' <summary>
''' Tests for the model data file: writing it and reading it back, refusing foreign or cut-off
''' files, converting AnIsoTherm files, the recent-file list, growing the material arrays, the
''' unsaved-change check, and copy and paste in the data-entry grids. The tests share the global
''' model. Block and the helpers here set it up, and each test checks what a routine or a form
''' leaves in it. Message boxes are answered by a MsgAnswer scope, input boxes by the InputAnswer
''' timer, and Ctrl+V comes as a real key press through PressCtrlV, so the form tests expect a
''' visible window and a running xdotool.
''' </summary>
Public Class DataFileTests

    ''' <summary>A model with every section of the data file non-empty and values Str would cut.</summary>
    Private Sub FullModel()
        ' The read-back asserts compare Singles with =, so values such as 0.1, 206000.3,
        ' 1.234567E+10 and 1/3 check that the file keeps each value exactly rather than a
        ' shortened form.
        Block(1, 1, 1, 0.1F, 206000.3F, 0.3F)
        Title = "試験, モデル"
        MDatSet2(1, 2)
        Nmat = 2
        SpecWeight(2) = 7.85E-05F : EJoung(2, 3) = 1.234567E+10F : Gshear(2, 1) = 0.1F : Rnyu(2, 2) = 1 / 3.0F
        NumMat(1) = 2
        ' Every count is at least 1, so every section of the file is written and read.
        NboundP = 2 : NboundS = 1 : Nforce = 1 : NforceA = 1 : Nsurf = 1 : Nspring = 1
        ReDim NrestP(2), JdirectP(2, 3), VdirectP(2, 3), KBsurf(1, 2), JdirectS(1, 3), VdirectS(1, 3)
        ReDim KPforce(1), Force(1, 3), XFA(1), YFA(1), ZFA(1), ForceA(1, 3), KPsurf(1, 2), Pnorm(1)
        ReDim KPspring(1, 2), Cspring(1, 3), Fspring(1, 3)
        NrestP(1) = 1 : JdirectP(1, 1) = 1 : NrestP(2) = 20 : JdirectP(2, 3) = 1 : VdirectP(2, 3) = -0.0001234F
        KBsurf(1, 1) = 1 : KBsurf(1, 2) = 1 : JdirectS(1, 2) = 1 : VdirectS(1, 2) = 0.3F
        KPforce(1) = 17 : Force(1, 3) = -1000.1F
        XFA(1) = 0.05F : YFA(1) = 0.05F : ZFA(1) = 0.1F : ForceA(1, 1) = 2.2F
        KPsurf(1, 1) = 1 : KPsurf(1, 2) = 2 : Pnorm(1) = 12.7F
        KPspring(1, 1) = 5 : KPspring(1, 2) = 13 : Cspring(1, 1) = -123456.7F : Fspring(1, 1) = 0.7F
        KindGrav = 1 : KindRevF = 2 : RevPS = 12.3F : AccGrav = 9.80665F
        GravMulti(1) = 0.1F : GravMulti(2) = 0 : GravMulti(3) = -1
    End Sub

    <Fact>
    Public Sub DataFileWrittenAndReadGivesTheSameModel()
        Dim d = TempDir()
        FullModel()
        DfileOutU(Path.Combine(d, "a.dat"))
        ' Loading a two-element model first means the read must replace every count and value, not
        ' just leave the old ones in place.
        Block(2, 1, 1)
        DfileInputU(Path.Combine(d, "a.dat"))
        Assert.Equal("試験, モデル", Title)
        Assert.Equal({20, 1, 2, 2, 1, 1, 1, 1, 1}, {Npoint, Nelem, Nmat, NboundP, NboundS, Nforce, NforceA, Nsurf, Nspring})
        ' After reading, each count ending in b holds the same value as the count it matches.
        Assert.Equal({2, 1, 1, 1, 1}, {NboundPb, NboundSb, Nforceb, Nsurfb, Nspringb})
        Assert.Equal(0.1F, Xdata(3))
        Assert.Equal(1 / 3.0F, Rnyu(2, 2))
        Assert.Equal(-123456.7F, Cspring(1, 1))
        Assert.Equal(-0.0001234F, VdirectP(2, 3))
        Assert.Equal(13, KPspring(1, 2))
        DfileOutU(Path.Combine(d, "b.dat"))
        ' Writing the model that was read gives text identical to the first file, so the write and
        ' read routines undo each other for this model.
        Assert.Equal(File.ReadAllText(Path.Combine(d, "a.dat")), File.ReadAllText(Path.Combine(d, "b.dat")))
    End Sub

    <Fact>
    Public Sub ForeignDataFileIsRefusedAndBrokenOneThrows()
        Dim d = TempDir()
        Dim f = Path.Combine(d, "x.dat")
        Block(1, 1, 1)
        ' A file from AnIsoTherm is refused with exactly one box. The model from Block stays as it
        ' was, as the node count 20 and the title test block show.
        File.WriteAllText(f, "プログラム名,AnIsoTherm" & vbCrLf & "要素の種類,0" & vbCrLf)
        Using a As New MsgAnswer(DialogResult.OK)
            DfileInputU(f)
            Assert.Single(a.Texts)
        End Using
        Assert.Equal(20, Npoint)
        Assert.Equal("test block", Title)

        DfileOutU(f)
        Dim lines = File.ReadAllLines(f)
        ' Dropping the last three lines cuts the file short, and reading it then throws instead of
        ' showing a box.
        File.WriteAllLines(f, lines.Take(lines.Length - 3))
        Assert.ThrowsAny(Of Exception)(Sub() DfileInputU(f))
    End Sub

    <Fact>
    Public Sub AnIsoThermFileIsConverted()
        Dim d = TempDir()
        Dim f = Path.Combine(d, "therm.dat")
        Block(1, 1, 1)
        ' The connectivity is split over two lines, nodes 1 to 10 after the element number and
        ' material, then 11 to 20.
        Dim s As New List(Of String) From {"プログラム名,AnIsoTherm", "要素の種類,0", "熱モデル", "節点数,20", "要素数,1",
            "材料数,1", "熱伝導率,1", "初期値データの有無,0", "要素データ,No.,材料番号,節点番号",
            "1,1," & String.Join(",", Enumerable.Range(1, 10)), String.Join(",", Enumerable.Range(11, 10)), "節点座標,No.,X,Y,Z"}
        For n = 1 To 20
            ' + binds tighter than &, so Zdata(n) + 2 is added before it is joined. Node 20 moves
            ' from z = 1 to z = 3, as asserted below.
            s.Add(n & "," & Xdata(n) & "," & Ydata(n) & "," & Zdata(n) + 2)
        Next
        File.WriteAllLines(f, s)
        Block(2, 1, 1)
        ' kh starts at 5 so that the assert proves the call sets it to 0.
        Dim kh As Integer = 5
        Using form As New AnalDat6
            form.AnIsoThermFileInU(f, kh)
        End Using
        Assert.Equal(0, kh)
        Assert.Equal("熱モデル", Title)
        Assert.Equal({20, 1, 1, 0, 0}, {Npoint, Nelem, Nmat, NboundP, Nspring})
        Assert.Equal(20, NNelem(1, 20))
        Assert.Equal(3.0F, Zdata(20))
        Assert.Equal(1, EJoung.GetUpperBound(0))
        ' Another element kind is refused and leaves the model's hexahedra.
        File.WriteAllLines(f, {"プログラム名,AnIsoTherm", "要素の種類,1"})
        Using form As New AnalDat6, a As New MsgAnswer(DialogResult.OK)
            form.AnIsoThermFileInU(f, kh)
        End Using
        Assert.Equal({-1, 0}, {kh, KindElem})
        Dim fyu As String = ""
        FileName(f, fyu)
        Assert.Equal(Path.Combine(d, "therm"), fyu)
    End Sub

    <Fact>
    Public Sub RecentFilesMoveToFrontWithoutDuplicatesSixKept()
        DirOpen = TempDir()
        For i = 0 To 6
            UFileA(i) = ""
        Next
        ' UFileA(0) carries the new name and UFileAddA puts it first. After a to g, the list is g
        ' f e d c b, with a dropped because six are kept. The second c moves to the front without
        ' a duplicate, giving c g f e d b.
        For Each n In {"a", "b", "c", "d", "e", "f", "g", "c"}
            UFileA(0) = n
            UFileAddA()
        Next
        Assert.Equal({"c", "g", "f", "e", "d", "b"}, UFileA.Skip(1))
        For i = 1 To 6
            UFileA(i) = ""
        Next
        ' The slots are cleared first, so the assert shows that UseFileAIn restores the same list.
        UseFileAIn()
        Assert.Equal({"c", "g", "f", "e", "d", "b"}, UFileA.Skip(1))
        ' With unsaved changes the menu item asks first, and No keeps the model.
        Block(1, 1, 1)
        ' With KdataChange = 1 the recent-file item asks before loading, and the answer No keeps
        ' the Block(1,1,1) model of 20 nodes.
        KdataChange = 1
        Using w As New AnIsoFMenu, a As New MsgAnswer(DialogResult.No)
            w.UseFileA1.PerformClick()
            Assert.Contains("保存されていません", a.Texts.Single())
        End Using
        Assert.Equal(20, Npoint)
    End Sub

    <Fact>
    Public Sub MaterialsGrowKeepingTheOldOnes()
        ' Starting from Nothing checks that MDatSet2 can create the arrays. The second call grows
        ' them to 3, keeps material 1 and leaves the new entries at 0.
        SpecWeight = Nothing : EJoung = Nothing : Gshear = Nothing : Rnyu = Nothing
        MDatSet2(0, 1)
        EJoung(1, 3) = 5 : Rnyu(1, 2) = 0.2F : SpecWeight(1) = 7
        MDatSet2(1, 3)
        Assert.Equal(3, Rnyu.GetUpperBound(0))
        Assert.Equal({7.0F, 5.0F, 0.2F, 0.0F}, {SpecWeight(1), EJoung(1, 3), Rnyu(1, 2), EJoung(3, 3)})
    End Sub

    <Fact>
    Public Sub UnsavedChangeIsAskedAbout()
        Dim KRes As Integer
        KdataChange = 1
        Using a As New MsgAnswer(DialogResult.No)
            DataStoreCheck(KRes)
        End Using
        ' After the answer No, KRes is 7. With no change, it is 0 and no box is shown.
        Assert.Equal(7, KRes)
        KdataChange = 0
        DataStoreCheck(KRes)
        Assert.Equal(0, KRes)
    End Sub

    ''' <summary>
    ''' Stages 5, 6 and 7 of AnIsoFDat2, each with 3 rows: 一括コピー copies row 1 onto rows 2..3,
    ''' ended by -1 or, for the springs, by Cancel, which shows the copies too. Spring 3 names the
    ''' same node twice, so storing the springs warns once. The last stage leads to the materials
    ''' form, its grid filled.
    ''' </summary>
    <Fact>
    Public Sub BulkCopyCopiesTheRowsOfItsOwnStage()
        Block(1, 1, 1)
        Koption(2) = 0 : Koption(3) = 1
        NforceA = 3 : Nsurf = 3 : Nspring = 3
        ReDim XFA(3), YFA(3), ZFA(3), ForceA(3, 3), KPsurf(3, 2), Pnorm(3), KPspring(3, 2), Cspring(3, 3), Fspring(3, 3)
        For i = 1 To 3
            ' Spring 3 joins node 3 to node 3, the same node twice, which triggers the single
            ' warning checked below.
            XFA(i) = i : KPsurf(i, 1) = 1 : KPsurf(i, 2) = i : KPspring(i, 1) = i : KPspring(i, 2) = 3
        Next
        ForceA(1, 2) = -5 : Pnorm(1) = 8 : Cspring(1, 3) = -100 : Fspring(1, 1) = 4
        Using f As New AnIsoFDat2, a As New MsgAnswer(DialogResult.OK)
            f.Show()
            For stage = 5 To 7
                f.Button1.PerformClick()
                Assert.Equal(stage, KStage)
                ' At each stage the answers 1, 2, 3 go to the input boxes in turn. The fourth
                ' answer is -1 to end, or an empty text at the spring stage.
                Using InputAnswer("1", "2", "3", If(stage = 7, "", "-1"))
                    f.Button3.PerformClick()
                End Using
            Next
            Assert.Equal("-100", Trim(f.DataGrid1.Item(7, 2).Value))
            ' The only box shown is the warning for the spring that joins a node to itself.
            Assert.Single(a.Texts)
            f.Button1.PerformClick()
        End Using
        ' The last Button1 click leaves stage 7 and opens the materials form, whose first row
        ' already shows E = 1000.
        Dim m = Application.OpenForms.OfType(Of AnIsoFDat4)().Single()
        Assert.Equal("1000", Trim(m.DataGrid1.Item(1, 0).Value))
        m.Close()
        ' The copy takes the load values but not the positions, so XFA keeps 1, 2, 3. For surfaces
        ' the face-number column is copied too, so every KPsurf(i, 2) becomes 1. For springs the
        ' first node stays 2 and 3.
        Assert.Equal({-5.0F, -5.0F, 1, 2, 3}, {ForceA(2, 2), ForceA(3, 2), XFA(1), XFA(2), XFA(3)})
        Assert.Equal({8.0F, 8.0F, 1, 1, 1}, {Pnorm(2), Pnorm(3), KPsurf(1, 2), KPsurf(2, 2), KPsurf(3, 2)})
        Assert.Equal({-100.0F, 4.0F, -100.0F, 4.0F, 2, 3}, {Cspring(2, 3), Fspring(2, 1), Cspring(3, 3), Fspring(3, 1), KPspring(2, 1), KPspring(3, 1)})
    End Sub

    ''' <summary>
    ''' Ctrl+V, sent as a key press, pastes a copied block of two rows into the element grid of
    ''' AnIsoFDat2 and into the material grid of AnIsoFDat4, marks the data changed and leaves no
    ''' cell in edit.
    ''' </summary>
    <Fact>
    Public Sub CtrlVPastesTheCopiedBlockIntoTheGrids()
        Block(2, 1, 1)
        Koption(2) = 1
        Gshear(1, 2) = 500
        Dim nodes = {NNelem(1, 1), NNelem(1, 2), NNelem(2, 1), NNelem(2, 2)}
        Using f As New AnIsoFDat2
            f.Show()
            Dim g = f.DataGrid1
            ' Columns 2 and 3 of rows 0 and 1 are selected and copied. They are pasted at column
            ' 6, which lands in node positions 5 and 6, so grid column c holds node c - 1 of the
            ' element.
            g.CurrentCell = g(2, 0)
            g(3, 0).Selected = True : g(2, 1).Selected = True : g(3, 1).Selected = True
            f.Button4.PerformClick()
            g.CurrentCell = g(6, 0)
            g.Focus()
            PressCtrlV(f)
            Assert.False(g.IsCurrentCellInEditMode)
            Assert.Equal(nodes, {NNelem(1, 5), NNelem(1, 6), NNelem(2, 5), NNelem(2, 6)})
            Assert.Equal(1, KdataChange)
        End Using
        Using m As New AnIsoFDat4
            m.Show()
            Dim g = m.DataGrid1
            ' Rows 3 and 4 of material column 1 are copied and pasted at row 0. Row 2 is outside
            ' the block and keeps " 1000".
            g.CurrentCell = g(1, 3)
            g(1, 4).Selected = True
            m.Button3.PerformClick()
            g.CurrentCell = g(1, 0)
            g.Focus()
            PressCtrlV(m)
            Assert.False(g.IsCurrentCellInEditMode)
            Assert.Equal({g(1, 3).Value, g(1, 4).Value, " 1000"}, {g(1, 0).Value, g(1, 1).Value, g(1, 2).Value})
        End Using
    End Sub

    ''' <summary>
    ''' A paste while a row is flagged for removal (-1) first closes the grid up: the undo of a paste
    ''' among the nodal loads gives back the two loads left, and a spring pasted by Ctrl+V keeps the
    ''' spring after it.
    ''' </summary>
    <Fact>
    Public Sub PasteAfterARowIsFlaggedWorksOnTheRowsLeft()
        Block(1, 1, 1)
        Koption(2) = 0 : Koption(3) = 0
        Nforce = 3 : Nspring = 3
        ReDim KPforce(3), Force(3, 3), KPspring(3, 2), Cspring(3, 3), Fspring(3, 3)
        For i = 1 To 3
            KPforce(i) = i + 4 : Force(i, 3) = -i : KPspring(i, 1) = i + 1
        Next
        Using f As New AnIsoFDat2, a As New MsgAnswer(DialogResult.OK)
            f.Show()
            Dim g = f.DataGrid1
            f.Button1.PerformClick()
            ' Load 1 is flagged -1 before the paste. The grid closes up first, leaving 2 loads at
            ' nodes 6 and 7. The undo then brings back their own values, -2 and -3, not the pasted
            ' -9.
            g(1, 0).Value = "-1"
            Clipboard.SetText("-9")
            g.CurrentCell = g(4, 0)
            f.Button5.PerformClick()
            Assert.Equal({2, 6, 7}, {Nforce, KPforce(1), KPforce(2)})
            f.Button6.PerformClick()
            Assert.Equal({6, 7, -2, -3}, {KPforce(1), KPforce(2), Force(1, 3), Force(2, 3)})
            f.Button1.PerformClick()
            ' Spring 1 is flagged the same way. The 7 is pasted at column 4 of the first row left,
            ' which afterwards is spring 1 at node 3, with the spring at node 4 after it.
            g(1, 0).Value = "-1"
            Clipboard.SetText("7")
            g.CurrentCell = g(4, 0)
            g.Focus()
            PressCtrlV(f)
            f.Button1.PerformClick()
            Assert.Empty(a.Texts)
        End Using
        Application.OpenForms.OfType(Of AnIsoFDat4)().Single().Close()
        Assert.Equal(2, Nspring)
        Assert.Equal({3, 4}, {KPspring(1, 1), KPspring(2, 1)})
        Assert.Equal(7.0F, Fspring(1, 1))
    End Sub

    ''' <summary>A real Ctrl+V key press (xdotool) on the form, and the messages it leads to.</summary>
    Private Sub PressCtrlV(f As Form)
        ' Focuses the form's window by handle and sends Ctrl+V, then pumps messages for about 200
        ' ms so the grid can handle the key before the asserts run.
        Process.Start("xdotool", "windowfocus --sync " & f.Handle.ToInt64() & " key ctrl+v").WaitForExit()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' A started timer that answers Mono's InputBox forms (a plain Form with a TextBox), one text
    ''' each; dispose it when the call is done.
    ''' </summary>
    Private Function InputAnswer(ParamArray answers As String()) As Timer
        Dim texts As New Queue(Of String)(answers)
        Dim answered As Form = Nothing
        Dim tick As New Timer With {.Interval = 50}
        AddHandler tick.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only an exact Form, not a subclass, is treated as an input box. The box
                    ' answered last is skipped so that one box never takes two answers.
                    If f.GetType() Is GetType(Form) AndAlso f.Visible AndAlso f IsNot answered AndAlso texts.Count > 0 Then
                        answered = f
                        f.Controls.OfType(Of TextBox)().First().Text = texts.Dequeue()
                        ' Setting DialogResult closes the modal box with OK, and the code that
                        ' opened it then reads the text.
                        f.DialogResult = DialogResult.OK
                    End If
                Next
            End Sub
        ' The timer keeps running until the caller disposes it, which the tests do with Using.
        tick.Start()
        Return tick
    End Function
End Class
