<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' <summary>
    ''' The option file beside the program (Application.StartupPath, where Load puts DirOpen) turns
    ''' option 1 off; a click on option 2 is written back to it.
    ''' </summary>
    <Fact>
    Public Sub MainWindowLoadsAndShowsItsMenu()
        ' These are zeroed so that the asserts show Main's start-up setting them to 3 and 10.
        Ndim = 0
        Mprop = 0
        Dim opt = Path.Combine(Application.StartupPath, "AnIsoFOpt.tmp")
        ' The options "0", "1", "1" should show as the checks False, True, True.
        File.WriteAllLines(opt, {"0", "1", "1"})
        Dim menus As New List(Of String)
        Dim checks As New List(Of Boolean)
        Dim closer As New Timer With {.Interval = 100}
        ' Main runs the message loop until the menu window closes. This timer, on the same thread,
        ' reads the menus and checks, clicks option 2 and closes the window so that Main returns.
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf f Is AnIsoFMenu Then
                        For Each m As MenuItem In f.Menu.MenuItems
                            menus.Add(m.Text.Trim())
                        Next
                        Dim w = CType(f, AnIsoFMenu)
                        checks.AddRange({w.MenuOpt1.Checked, w.MenuOpt2.Checked, w.MenuOpt3.Checked})
                        w.MenuOpt2.PerformClick()
                        f.Close()
                    End If
                Next
            End Sub
        closer.Start()
        Try
            AnIsoFMenu.Main()
            closer.Dispose()
            ' Koption(2) is set to 1 and then read back from the file, so a 0 afterwards shows
            ' that the click was written back.
            Koption(2) = 1
            OptFileIn()
        Finally
            ' The file is deleted in Finally so that a failed run leaves no option file beside the
            ' program.
            File.Delete(opt)
        End Try
        Assert.Equal(3, Ndim)
        Assert.Equal(10, Mprop)
        Assert.Equal({"解析データ", "計算", "後処理", "終了"}, menus)
        Assert.Equal({False, True, True}, checks)
        Assert.Equal(0, Koption(2))
    End Sub
End Class
