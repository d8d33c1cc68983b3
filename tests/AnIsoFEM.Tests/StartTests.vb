<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub MainWindowLoadsAndShowsItsMenu()
        Ndim = 0
        Mprop = 0
        Dim menus As New List(Of String)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf f Is AnIsoFMenu Then
                        For Each m As MenuItem In f.Menu.MenuItems
                            menus.Add(m.Text.Trim())
                        Next
                        f.Close()
                    End If
                Next
            End Sub
        closer.Start()
        AnIsoFMenu.Main()
        closer.Dispose()
        Assert.Equal(3, Ndim)
        Assert.Equal(10, Mprop)
        Assert.Equal({"解析データ", "計算", "後処理", "終了"}, menus)
    End Sub
End Class
