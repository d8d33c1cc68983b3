''' <summary>
''' 固定境界・表面分布荷重の一括設定: the outer faces on a plane (PlaneFaceSelect) and the rows that
''' FEM3Dat3 and FEM3Dat4 append for them.
''' </summary>
Public Class PlaneFaceTests

    ''' <summary>
    ''' Runs PlaneFaceSelect on the plane where axis kaxis equals pos (1 = X, 2 = Y, 3 = Z, as the
    ''' asserts below bear out). Each of its nf rows becomes a sorted "kf(i, 1)-kf(i, 2)" string, so
    ''' the asserts do not depend on the order in which the faces are found.
    ''' </summary>
    Private Shared Function Found(kaxis As Integer, pos As Single) As List(Of String)
        Dim nf As Integer, kf(,) As Integer = Nothing
        PlaneFaceSelect(kaxis, pos, nf, kf)
        Dim faces As New List(Of String)
        For i = 1 To nf
            faces.Add(kf(i, 1) & "-" & kf(i, 2))
        Next
        faces.Sort()
        Return faces
    End Function

    <Fact>
    Public Sub OnlyTheOuterFacesOnThePlaneAreFound()
        ' Four unit cubes are numbered 1 at (0, 0), 2 at (1, 0), 3 at (0, 1) and 4 at (1, 1). So X
        ' = 0 is face 6 of elements 1 and 3, X = 2 is face 4 of 2 and 4, Y = 2 is face 5 of 3 and
        ' 4, and Z = 1 is face 2 of all four.
        Block(2, 2, 1)
        Assert.Equal({"1-6", "3-6"}, Found(1, 0))
        Assert.Equal({"2-4", "4-4"}, Found(1, 2))
        Assert.Equal({"3-5", "4-5"}, Found(2, 2))
        Assert.Equal({"1-2", "2-2", "3-2", "4-2"}, Found(3, 1))
        ' X = 1 and Y = 1 hold only faces shared by two elements; Z = 0.5 cuts through the elements.
        Assert.Empty(Found(1, 1))
        Assert.Empty(Found(2, 1))
        Assert.Empty(Found(3, 0.5))
    End Sub

    <Fact>
    Public Sub Dat3AppendsARestraintRowForEachFaceAfterTheOldOnes()
        Block(3, 1, 1)
        ' One old restraint row (element 3, face 2, Z fixed at 0.25) must stay untouched ahead of
        ' the new rows.
        NboundS = 1 : NboundSb = 1
        ReDim KBsurf(1, 2), JdirectS(1, 3), VdirectS(1, 3)
        KBsurf(1, 1) = 3 : KBsurf(1, 2) = 2 : JdirectS(1, 3) = 1 : VdirectS(1, 3) = 0.25
        Dim f As New FEM3Dat3
        f.Show()
        f.RadioButton3.Checked = True
        f.TextBox1.Text = "0"
        ' The rows checked below carry the flags 1, 0, 1 and the values 0, 0, -0.5 to every new
        ' face, and those faces are face 1 of elements 1 to 3.
        f.TextBox2.Text = "1" : f.TextBox3.Text = "0" : f.TextBox4.Text = "1"
        f.TextBox5.Text = "0" : f.TextBox6.Text = "0" : f.TextBox7.Text = "-0.5"
        Using a As New MsgAnswer(DialogResult.OK)
            f.Button1.PerformClick()
            Assert.Contains("3 面", a.Texts.Single())
        End Using
        Assert.Equal(4, NboundS)
        Assert.Equal(4, NboundSb)
        Assert.Equal(1, KdataChange)
        Assert.Equal({3, 2, 1}, {KBsurf(1, 1), KBsurf(1, 2), JdirectS(1, 3)})
        Assert.Equal(0.25F, VdirectS(1, 3))
        For i = 2 To 4
            Assert.Equal({i - 1, 1}, {KBsurf(i, 1), KBsurf(i, 2)})
            Assert.Equal({1, 0, 1}, {JdirectS(i, 1), JdirectS(i, 2), JdirectS(i, 3)})
            Assert.Equal({0F, 0F, -0.5F}, {VdirectS(i, 1), VdirectS(i, 2), VdirectS(i, 3)})
        Next
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Dat4AddsNothingOnAPlaneWithoutOuterFacesThenAppendsLoadRows()
        Block(2, 1, 1)
        Dim f As New FEM3Dat4
        f.Show()
        f.RadioButton1.Checked = True
        ' X = 1 between the two cubes holds only their shared face, so nothing is added and the
        ' form stays open for another try.
        f.TextBox1.Text = "1"
        f.TextBox2.Text = "2.5"
        Using a As New MsgAnswer(DialogResult.OK)
            f.Button1.PerformClick()
            Assert.Contains("外郭面がありません", a.Texts.Single())
        End Using
        Assert.Equal(0, Nsurf)
        Assert.Equal(0, KdataChange)
        Assert.False(f.IsDisposed)
        ' X = 2 holds only face 4 of element 2, which gets the pressure 2.5.
        f.TextBox1.Text = "2"
        Using a As New MsgAnswer(DialogResult.OK)
            f.Button1.PerformClick()
            Assert.Contains("1 面", a.Texts.Single())
        End Using
        Assert.Equal(1, Nsurf)
        Assert.Equal(1, Nsurfb)
        Assert.Equal(1, KdataChange)
        Assert.Equal({2, 4}, {KPsurf(1, 1), KPsurf(1, 2)})
        Assert.Equal(2.5F, Pnorm(1))
    End Sub
End Class
