''' <summary>
''' Main window of the program: Main runs this form's default instance, its Load handler seeds
''' shared globals, and each menu item opens another form or calls a shared routine. Several items
''' first call DataStoreCheck and give up when it sets KRes to 7. Items that need a model instead
''' require both Nelem and Npoint to be at least 1. Globals such as InOut, KindBatch, KindPost and
''' Fm are set just before a form is shown, so the form finds them in shared state. The recent-file
''' submenu is built from UFileA slots 1 to 6 at load, and again on popup whenever KnewUFileA is
''' positive.
''' </summary>
Public Class AnIsoFMenu

    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run with the default instance makes this form the main window, and closing
        ' it ends the message loop.
        Application.Run(AnIsoFMenu)
    End Sub

    ''' <summary>
    ''' Opens recent file i in the same read mode as the load menu item, after the same
    ''' DataStoreCheck.
    ''' </summary>
    Private Sub UFileAOpen(ByVal i As Integer)
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        ' Fm takes the path stored in slot i before AnalDat6 is created, so it is already set when
        ' that form starts.
        Fm = UFileA(i)
        InOut = 0
        Dim FmData As New AnalDat6
        FmData.Show()
    End Sub
    ''' <summary>
    ''' Each of the six slots drives one menu item. A non-empty path enables the item and labels it
    ''' with its slot number, so slot 2 holding "a.txt" reads "2: a.txt". An empty slot is disabled
    ''' and its text cleared.
    ''' </summary>
    Private Sub UFileAtreat()
        If UFileA(1) <> "" Then
            UseFileA1.Enabled = True
            UseFileA1.Text = "1: " & UFileA(1)
        Else
            UseFileA1.Enabled = False
            UseFileA1.Text = ""
        End If
        If UFileA(2) <> "" Then
            UseFileA2.Enabled = True
            UseFileA2.Text = "2: " & UFileA(2)
        Else
            UseFileA2.Enabled = False
            UseFileA2.Text = ""
        End If
        If UFileA(3) <> "" Then
            UseFileA3.Enabled = True
            UseFileA3.Text = "3: " & UFileA(3)
        Else
            UseFileA3.Enabled = False
            UseFileA3.Text = ""
        End If
        If UFileA(4) <> "" Then
            UseFileA4.Enabled = True
            UseFileA4.Text = "4: " & UFileA(4)
        Else
            UseFileA4.Enabled = False
            UseFileA4.Text = ""
        End If
        If UFileA(5) <> "" Then
            UseFileA5.Enabled = True
            UseFileA5.Text = "5: " & UFileA(5)
        Else
            UseFileA5.Enabled = False
            UseFileA5.Text = ""
        End If
        If UFileA(6) <> "" Then
            UseFileA6.Enabled = True
            UseFileA6.Text = "6: " & UFileA(6)
        Else
            UseFileA6.Enabled = False
            UseFileA6.Text = ""
        End If
        ' Clearing the flag means UseFileA_Popup skips rebuilding until KnewUFileA is raised above
        ' 0 again.
        KnewUFileA = 0
    End Sub

    Private Sub AnIsoFMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DirOpen = System.Windows.Forms.Application.StartupPath
        Ndim = 3
        Mprop = 10
        Cr = vbCrLf
        ' All three options default to 1 before OptFileIn runs, so whatever OptFileIn leaves in
        ' Koption decides the check marks below.
        For ik1 As Integer = 1 To 3
            Koption(ik1) = 1
        Next
        Call OptFileIn()
        ' A check mark is only ever set here, never cleared, so an option read as 0 leaves the
        ' item in its designer state.
        If Koption(1) > 0 Then
            MenuOpt1.Checked = True
        End If
        If Koption(2) > 0 Then
            MenuOpt2.Checked = True
        End If
        If Koption(3) > 0 Then
            MenuOpt3.Checked = True
        End If

        ' UseFileAIn runs before UFileAtreat because the menu is built from whatever UFileA holds
        ' at that moment.
        Call UseFileAIn()
        Call UFileAtreat()
    End Sub

    Private Sub menuCal0_Click(sender As Object, e As EventArgs) Handles menuCal0.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        ' When DataStoreCheck leaves 7 in KRes the command stops here, and the same guard recurs
        ' in every handler that calls DataStoreCheck.
        If KRes = 7 Then Exit Sub
        ' KindBatch is 0 here and 1 in MenuCalB, each set before its own calculation form is
        ' shown.
        KindBatch = 0
        Dim FmData As New AnIsoFCalc
        FmData.Show()
    End Sub

    Private Sub menuContour_Click(sender As Object, e As EventArgs) Handles menuContour.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        ' The four post-processing items all open FEM3Post and differ only in KindPost, which
        ' takes the values 1 to 4.
        KindPost = 1
        Dim FmData As New FEM3Post
        FmData.Show()
    End Sub

    Private Sub menuDisp_Click(sender As Object, e As EventArgs) Handles menuDisp.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        KindPost = 2
        Dim FmData As New FEM3Post
        FmData.Show()
    End Sub

    Private Sub MenuPostM_Click(sender As Object, e As EventArgs) Handles MenuPostM.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        KindPost = 3
        Dim FmData As New FEM3Post
        FmData.Show()
    End Sub

    Private Sub MenuPostKD_Click(sender As Object, e As EventArgs) Handles MenuPostKD.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        KindPost = 4
        Dim FmData As New FEM3Post
        FmData.Show()
    End Sub

    Private Sub menuEnd_Click(sender As Object, e As EventArgs) Handles menuEnd.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        ' End stops the whole process at once, without raising the forms' closing events.
        If KRes = 7 Then Exit Sub
        End
    End Sub


    Private Sub MenuFile0_Click(sender As Object, e As EventArgs) Handles MenuFile0.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        ' AnalDat6 is shown with InOut 0 here and in UFileAOpen, with 1 in MenuFile3 and with 2 in
        ' MenuFile10.
        InOut = 0
        Dim FmData As New AnalDat6
        FmData.Show()
    End Sub

    Private Sub MenuFile1_Click(sender As Object, e As EventArgs) Handles MenuFile1.Click
        Dim FmData As New AnIsoFDat1
        FmData.Show()
    End Sub

    Private Sub MenuFile3_Click(sender As Object, e As EventArgs) Handles MenuFile3.Click
        ' Unlike MenuFile0 and MenuFile10, this path into AnalDat6 skips DataStoreCheck.
        InOut = 1
        Dim FmData As New AnalDat6
        FmData.Show()
    End Sub

    Private Sub MenuFile5_Click(sender As Object, e As EventArgs) Handles MenuFile5.Click
        ' Or evaluates both sides, and either count below 1 shows an error box and opens no form.
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        ' Elem3DPrep finishes before FEM3DDraw is created, so its work is done by the time the
        ' drawing form loads.
        Call Elem3DPrep()
        Dim FmData As New FEM3DDraw
        FmData.Show()
    End Sub

    Private Sub MenuFile6_Click(sender As Object, e As EventArgs) Handles MenuFile6.Click
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        Dim FmData As New AnalDat8
        FmData.Show()
    End Sub

    Private Sub MenuFile7_Click(sender As Object, e As EventArgs) Handles MenuFile7.Click
        Dim FmData As New AnIsoFDat9
        FmData.Show()
    End Sub

    Private Sub MenuFile8_Click(sender As Object, e As EventArgs) Handles MenuFile8.Click
        Dim KRes As Integer
        ' DataCheck gets 1 as its first argument, and this handler opens no form and takes no
        ' further action on KRes.
        Call DataCheck(1, KRes)
    End Sub

    Private Sub MenuFile9_Click(sender As Object, e As EventArgs) Handles MenuFile9.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        Dim Fm9Data As New X3Dout
        Fm9Data.Show()
    End Sub

    Private Sub MenuFile10_Click(sender As Object, e As EventArgs) Handles MenuFile10.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        InOut = 2
        Dim FmData As New AnalDat6
        FmData.Show()
    End Sub

    Private Sub UseFileA1_Click(sender As Object, e As EventArgs) Handles UseFileA1.Click
        ' Each recent-file item passes its own slot number, 1 to 6, matching the label prefix set
        ' in UFileAtreat.
        Call UFileAOpen(1)
    End Sub
    Private Sub UseFileA2_Click(sender As Object, e As EventArgs) Handles UseFileA2.Click
        Call UFileAOpen(2)
    End Sub
    Private Sub UseFileA3_Click(sender As Object, e As EventArgs) Handles UseFileA3.Click
        Call UFileAOpen(3)
    End Sub
    Private Sub UseFileA4_Click(sender As Object, e As EventArgs) Handles UseFileA4.Click
        Call UFileAOpen(4)
    End Sub
    Private Sub UseFileA5_Click(sender As Object, e As EventArgs) Handles UseFileA5.Click
        Call UFileAOpen(5)
    End Sub
    Private Sub UseFileA6_Click(sender As Object, e As EventArgs) Handles UseFileA6.Click
        Call UFileAOpen(6)
    End Sub

    Private Sub UseFileA_Popup(sender As Object, e As EventArgs) Handles UseFileA.Popup
        ' Rebuilding happens only when KnewUFileA is positive, so opening the submenu with the
        ' flag at 0 leaves the items as they are.
        If KnewUFileA > 0 Then
            Call UFileAtreat()
        End If
    End Sub

    Private Sub MenuVolume_Click(sender As Object, e As EventArgs) Handles MenuVolume.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        Dim FmData As New AnIsoFVol
        FmData.Show()
    End Sub

    Private Sub MenuBoundS_Click(sender As Object, e As EventArgs) Handles MenuBoundS.Click
        Dim FmData As New FEM3Dat3
        FmData.Show()
    End Sub

    Private Sub MenuLoadH_Click(sender As Object, e As EventArgs) Handles MenuLoadH.Click
        Dim FmData As New FEM3Dat4
        FmData.Show()
    End Sub

    Private Sub MenuOpt1_Click(sender As Object, e As EventArgs) Handles MenuOpt1.Click
        ' Each option item flips its check mark and its Koption entry together between 0 and 1,
        ' then calls OptFileOut after every toggle.
        If MenuOpt1.Checked = True Then
            MenuOpt1.Checked = False
            Koption(1) = 0
        Else
            MenuOpt1.Checked = True
            Koption(1) = 1
        End If
        Call OptFileOut()
    End Sub

    Private Sub MenuOpt2_Click(sender As Object, e As EventArgs) Handles MenuOpt2.Click
        If MenuOpt2.Checked = True Then
            MenuOpt2.Checked = False
            Koption(2) = 0
        Else
            MenuOpt2.Checked = True
            Koption(2) = 1
        End If
        Call OptFileOut()
    End Sub

    Private Sub MenuOpt3_Click(sender As Object, e As EventArgs) Handles MenuOpt3.Click
        If MenuOpt3.Checked = True Then
            MenuOpt3.Checked = False
            Koption(3) = 0
        Else
            MenuOpt3.Checked = True
            Koption(3) = 1
        End If
        Call OptFileOut()
    End Sub

    Private Sub MenuCalB_Click(sender As Object, e As EventArgs) Handles MenuCalB.Click
        Dim KRes As Integer
        Call DataStoreCheck(KRes)
        If KRes = 7 Then Exit Sub
        ' KindBatch 1 is set only after the DataStoreCheck guard passes, so a cancelled click
        ' leaves the previous value.
        KindBatch = 1

        Dim FmData As New AnIsoFCalB
        FmData.Show()
    End Sub

    Private Sub MenuFile11_Click(sender As Object, e As EventArgs) Handles MenuFile11.Click
        ' The same guard as MenuFile5 and MenuFile6 blocks FEM3Del1 until elements and points
        ' exist.
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        Dim FmData As New FEM3Del1
        FmData.Show()
    End Sub

    Private Sub MenuItem5_Click(sender As Object, e As EventArgs) Handles MenuItem5.Click
        ' MenuItem5 and MenuItem6 share this guard before opening FEM3Dat5 and FEM3Dat6
        ' respectively.
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        Dim FmData As New FEM3Dat5
        FmData.Show()
    End Sub

    Private Sub MenuItem6_Click(sender As Object, e As EventArgs) Handles MenuItem6.Click
        If Nelem < 1 Or Npoint < 1 Then
            MsgBox("構造データが入力されていません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        Dim FmData As New FEM3Dat6
        FmData.Show()
    End Sub

    Private Sub MenuItem7_Click(sender As Object, e As EventArgs) Handles MenuItem7.Click
        Dim ik2 As Integer
        ' InsideBorderCorrect reports through ik2. Any positive value sets KdataChange to 1, while
        ' 0 or less leaves KdataChange unchanged.
        Call InsideBorderCorrect(ik2)
        If ik2 > 0 Then
            KdataChange = 1
        End If
    End Sub
End Class
