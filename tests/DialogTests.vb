''' <summary>
''' Covers the small dialogs reached from the main window: registration in the About window, the
''' purchase and support links, the help window, and the custom size dialog behind the ratio list.
''' Ui.OpenMain takes an optional action that answers the About window shown at start. Ui.Answer
''' sets up a dialog's reply before the click that opens it. Results are read from the stored
''' setting, the main window's controls, the file named by XDG_OPEN_LOG and the viewer's aspect
''' ratio.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub WrongAndEmptyCodesAreRefusedAndNothingIsStored()
        Ui.Run(Sub()
                   Dim messages As New List(Of String)
                   Dim main = Ui.OpenMain(Sub(about)
                                              ' Both a wrong code and an empty one go through
                                              ' Register; each must raise the message and store
                                              ' nothing.
                                              For Each code In {"WRONG-CODE", ""}
                                                  about.TextBoxCode.Text = code
                                                  ' Each message box answer is queued before its click
                                                  ' and collects the message text.
                                                  Ui.AnswerMessage("OK", Sub(t) messages.Add(t))
                                                  about.cmdRegister.PerformClick()
                                              Next
                                              about.cmdOK.PerformClick()
                                          End Sub)
                   Assert.Equal(2, messages.Count)
                   Assert.All(messages, Sub(t) Assert.Contains("not valid", t))
                   ' The setting is still empty, and the Register item stays visible because
                   ' frmAbout hides it only on a match.
                   Assert.Equal("", GetSetting("PhotFin", "rg", "cd", ""))
                   Assert.True(main.ToolStripRegister.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PurchaseLinkAndContactSupportHandTheirAddressesOn()
        Dim log As String = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        ' The log is cleared first, so the wait below counts only the two lines from this test.
        If IO.File.Exists(log) Then IO.File.Delete(log)
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(Sub(about)
                                              Ui.Raise(about.LinkLabelPurchase, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(about.LinkLabelPurchase.Links(0)))
                                              about.cmdOK.PerformClick()
                                          End Sub)
                   main.ContactSupportToolStripMenuItem.PerformClick()
                   ' Waits for both lines, from the purchase link and then from the support item,
                   ' before comparing them.
                   Ui.WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length = 2)
                   ' The purchase address arrives in the log without the quotes frmAbout puts
                   ' round the argument.
                   Assert.Equal({Global.PhotoFinesse.mdlAppSettings.PurchaseURL, "mailto:support@mail.example?subject=Photo Finesse"}, IO.File.ReadAllLines(log))
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpShowsHowToUseTheWindowAndCloses()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Dim title As String = "", text As String = ""
                   Ui.Answer(Of Global.PhotoFinesse.frmHelp)(Sub(f)
                                                                 title = f.Text
                                                                 text = f.TextBoxHelp.Text
                                                                 f.cmdClose.PerformClick()
                                                             End Sub)
                   main.UsingToolStripMenuItem.PerformClick()
                   Assert.Equal("Using Photo Finesse", title)
                   ' Each named part of the window must be mentioned somewhere in the help text.
                   For Each part In {"Open", "Crop/Zoom", "Size/Ratio", "Border", "Change", "Color", "Effects", "Save", "Print"}
                       Assert.Contains(part, text)
                   Next
                   ' Close hides the help window while the main window stays shown.
                   Assert.False(Ui.Forms.frmHelp.Visible)
                   Assert.True(main.Visible)
               End Sub)
    End Sub

    ''' <summary>
    ''' Answers the next custom size dialog with a width and height. When refused is set, OK must
    ''' raise a message containing "8" and leave the dialog open, and Cancel then closes it.
    ''' </summary>
    Private Shared Sub AnswerRatio(ByVal width As Integer, ByVal height As Integer, Optional ByVal refused As Boolean = False)
        Ui.Answer(Of Global.PhotoFinesse.frmRatio)(Sub(f)
                                                       f.NumericUpDownWidth.Value = width
                                                       f.NumericUpDownHeight.Value = height
                                                       If refused Then
                                                           Ui.AnswerMessage("OK", Sub(t) Assert.Contains("8", t))
                                                           f.cmdOK.PerformClick()
                                                           Assert.True(f.Visible)
                                                           f.cmdCancel.PerformClick()
                                                       Else
                                                           f.cmdOK.PerformClick()
                                                       End If
                                                   End Sub)
    End Sub

    <Fact>
    Public Sub CustomSizeCropsToItsRatioAndCanBeChangedCancelledOrRefused()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("ratio.png", 300, 200))
                   Dim viewer = main.ImageViewer1
                   ' 6 by 4 gives 6 / 4 = 1.5. After the first three entries, the list then holds
                   ' the chosen size followed by the entry for changing it.
                   AnswerRatio(6, 4)
                   main.ComboBoxRatio.SelectedItem = "Custom Size"
                   Assert.Equal(1.5, viewer.AspectRatio)
                   Assert.Equal(1.5, viewer.OverallImageWidth / viewer.OverallImageHeight, 1)
                   Assert.Equal({"Custom Size (6 x 4)", "Change Custom Size"}, main.ComboBoxRatio.Items.Cast(Of String).Skip(3).ToArray())

                   ' Change Custom Size opens the dialog again; 4 by 6 turns the frame upright and
                   ' becomes the list's selected text.
                   AnswerRatio(4, 6)
                   main.ComboBoxRatio.SelectedItem = "Change Custom Size"
                   Assert.Equal(4 / 6, viewer.AspectRatio, 3)
                   Assert.True(viewer.OverallImageHeight > viewer.OverallImageWidth)
                   Assert.Equal("Custom Size (4 x 6)", main.ComboBoxRatio.Text)

                   ' 20 to 1 is refused, so after the cancel the ratio, the text and the stored
                   ' width all stay at 4 by 6.
                   AnswerRatio(20, 1, refused:=True)
                   main.ComboBoxRatio.SelectedItem = "Change Custom Size"
                   Assert.Equal(4 / 6, viewer.AspectRatio, 3)
                   Assert.Equal("Custom Size (4 x 6)", main.ComboBoxRatio.Text)
                   Assert.Equal(4D, Global.PhotoFinesse.mdlGlobals.CustomSizeWidth)
               End Sub)
    End Sub

End Class
