''' <summary>
''' Checks the start-up order: the About window comes first with its Register button showing, then
''' the main window appears with its title, a visible Register item and its four tabs in order.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub StartsUnregisteredWithAboutThenMainWindow()
        Ui.Run(Sub()
                   Dim registerShown As Boolean
                   Dim main = Ui.OpenMain(Sub(about)
                                              registerShown = about.cmdRegister.Visible
                                              about.cmdOK.PerformClick()
                                          End Sub)
                   Assert.True(registerShown)
                   Assert.Equal("Photo Finesse", main.Text)
                   Assert.True(main.ToolStripRegister.Visible)
                   Assert.Equal({"Crop/Zoom", "Border", "Color", "Effects"}, main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray())
               End Sub)
    End Sub

End Class
