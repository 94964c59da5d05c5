Public Class MainWindowTests

    <Fact>
    Public Sub StartOpensMainWindowWithDefaults()
        Run(Sub()
                Dim shown As FMain = Nothing
                Answer(New Action(Of Form)(Sub(f)
                                               shown = CType(f, FMain)
                                               f.Close()
                                           End Sub))
                MEvolPro.Main()
                Assert.Equal(1000, opt_max_nos_iter)
                Assert.Equal(200, opt_nos_chrom)
                Assert.Equal(0.00001F, opt_toll_obj)
                Assert.Equal("EVOLPRO - Evolutionary Programming Software", shown.Text)
                Assert.Equal({"File", "Windows", "Help"}, shown.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
            End Sub)
    End Sub
End Class
