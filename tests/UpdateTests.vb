''' <summary>
''' The update check runs when the program is 21 days old: tests/run runs these from a runner
''' dated 30 days back, with http_proxy pointing at the notes server stand-in on port 8111.
''' </summary>
<Trait("Installed", "30DaysAgo")>
Public Class UpdateTests

    Shared Sub New()
        ' GetUpdateText leaves its response open, which is harmless once a run but holds one of
        ' the two connections allowed to the proxy for each test.
        Net.ServicePointManager.DefaultConnectionLimit = 10
    End Sub

    ''' <summary>
    ''' Writes the notes under the file name the program requests and serves that folder with
    ''' NotesServer on port 8111.
    ''' </summary>
    Private Shared Function StartServer(ByVal notes As String) As Process
        Dim folder As String = IO.Path.GetDirectoryName(Images.TempPath("notes/pf2_04.txt"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "pf2_04.txt"), notes)
        Dim server = Process.Start(New ProcessStartInfo("mono", "NotesServer.exe """ & folder & """ 8111") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the server writes its first line, so the test goes on only after that.
        server.StandardOutput.ReadLine()
        Return server
    End Function

    <Fact>
    Public Sub NotesShowUpdateDialogAndButtonThatReopensIt()
        Dim server = StartServer("Sharper borders" & vbLf & "Faster saving" & vbLf)
        Try
            Ui.Run(Sub()
                       Dim text As String = ""
                       ' The update dialog opens while the main form loads, so its answer must be
                       ' queued before OpenMain.
                       Ui.Answer(Of Global.PhotoFinesse.frmUpdate)(Sub(f)
                                                                       text = f.Label2.Text
                                                                       f.cmdClose.PerformClick()
                                                                   End Sub)
                       Dim main = Ui.OpenMain()
                       ' Each note line must appear prefixed with "> " and end in CrLf.
                       Assert.Contains("> Sharper borders" & vbCrLf & "> Faster saving", text)
                       Assert.True(main.ToolStripUpdate.Visible)
                       ' The toolbar button reopens the same dialog; this time Download is pressed
                       ' before Close.
                       Ui.Answer(Of Global.PhotoFinesse.frmUpdate)(Sub(f)
                                                                       f.cmdDownload.PerformClick()
                                                                       f.cmdClose.PerformClick()
                                                                   End Sub)
                       main.ToolStripUpdate.PerformClick()
                       ' Download is checked through the log file named by XDG_OPEN_LOG, which
                       ' must come to contain the vendor's address.
                       Dim log As String = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
                       Ui.WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("http://www.examplevendor.example"))
                   End Sub)
        Finally
            ' The server is stopped whatever the outcome, so port 8111 is free for the next test.
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub BlankNotesShowNoUpdate()
        ' Empty notes must count as no update.
        Dim server = StartServer("")
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain()
                       Assert.False(main.ToolStripUpdate.Visible)
                   End Sub)
        Finally
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub UnreachableServerShowsAddressTriedAndNoButton()
        Ui.Run(Sub()
                   ' With no server running, the program must show a message that holds the
                   ' address it tried, and the message is answered with OK.
                   Ui.AnswerMessage("OK", Sub(text) Assert.Equal("http://www.examplevendor.example/pf2_04.txt", text))
                   Dim main = Ui.OpenMain()
                   Assert.False(main.ToolStripUpdate.Visible)
                   ' The title stays bare, because no file is open.
                   Assert.Equal("Photo Finesse", main.Text)
               End Sub)
    End Sub

End Class
