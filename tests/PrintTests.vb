''' <summary>
''' Printing goes to the default printer: .ci/run sets up the cups-pdf queue, which writes each
''' job as a PDF under ~/PDF.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' SpecialFolder.Personal is the home folder here, so this is the folder the print queue writes
    ''' to.
    ''' </summary>
    Private Shared ReadOnly PdfFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")

    Private Shared Function PdfCount() As Integer
        ' Returns zero while the folder does not exist yet, as before the first job.
        Return If(IO.Directory.Exists(PdfFolder), IO.Directory.GetFiles(PdfFolder, "*.pdf").Length, 0)
    End Function

    <Fact>
    Public Sub DialogPreviewsThePageAndOkPrintsOnePage()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("print.png", 300, 200))
                   ' The count is taken before printing, so one extra file marks this job.
                   Dim before = PdfCount()
                   Ui.Answer(Of Global.PhotoFinesse.frmPrint)(Sub(f)
                                                                  Assert.Equal("PDF", f.LabelPrinter.Text)
                                                                  ' The page size starts at the photo's 3:2 ratio,
                                                                  ' compared to one decimal place.
                                                                  Assert.Equal(1.5, f.NumericUpDownWidth.Value / f.NumericUpDownHeight.Value, 1)
                                                                  Dim preview = New Bitmap(f.PictureBox1.Image)
                                                                  ' Samples 20 points across the middle row of the
                                                                  ' preview, looking for the photo's blue half (B over
                                                                  ' 150, R under 100) wherever the page places it.
                                                                  Assert.True(Enumerable.Range(0, 20).Any(Function(i) Images.Pixel(preview, i / 20, 0.5).B > 150 And Images.Pixel(preview, i / 20, 0.5).R < 100))
                                                                  f.CheckBoxOutline.Checked = Not f.CheckBoxOutline.Checked
                                                                  Assert.True(Images.Differ(preview, New Bitmap(f.PictureBox1.Image)))
                                                                  ' The preview is read again between the outline and
                                                                  ' centre toggles, so each toggle must redraw on its
                                                                  ' own.
                                                                  preview = New Bitmap(f.PictureBox1.Image)
                                                                  f.CheckBoxCenter.Checked = Not f.CheckBoxCenter.Checked
                                                                  Assert.True(Images.Differ(preview, New Bitmap(f.PictureBox1.Image)))
                                                                  f.ComboBoxUnit.SelectedIndex = 1
                                                                  f.NumericUpDownWidth.Value = 12
                                                                  ' With unit index 1, a width of 12 gives a height of
                                                                  ' 8, which keeps 3:2.
                                                                  Assert.Equal(8D, f.NumericUpDownHeight.Value)
                                                                  f.cmdOK.PerformClick()
                                                              End Sub)
                   main.ToolStripPrint.PerformClick()
                   ' Waits for the new file, then for it to contain a PDF image object, since the
                   ' file may still be being written when it first appears.
                   Ui.WaitFor(Function() PdfCount() = before + 1, 60)
                   ' The newest file by write time is taken as this job's file.
                   Dim pdf = IO.Directory.GetFiles(PdfFolder, "*.pdf").OrderBy(Function(p) IO.File.GetLastWriteTime(p)).Last()
                   Ui.WaitFor(Function() IO.File.ReadAllText(pdf).Contains("/Image"), 30)
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelPrintsNothingAndCustomSizeStartsTheDialog()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("print2.png", 300, 200))
                   ' Too tall for the page in inches, the custom size is given in cm.
                   Ui.Answer(Of Global.PhotoFinesse.frmRatio)(Sub(f)
                                                                  f.NumericUpDownWidth.Value = 15
                                                                  f.NumericUpDownHeight.Value = 20
                                                                  f.cmdOK.PerformClick()
                                                              End Sub)
                   main.ComboBoxRatio.SelectedItem = "Custom Size"
                   Dim size As String = ""
                   Ui.Answer(Of Global.PhotoFinesse.frmPrint)(Sub(f)
                                                                  size = f.NumericUpDownWidth.Value & " x " & f.NumericUpDownHeight.Value & " " & f.ComboBoxUnit.Text
                                                                  ' The custom size opens the print dialog as 15 by 20
                                                                  ' cm; 787 equals 20 / 2.54 × 100, that height in
                                                                  ' hundredths of an inch.
                                                                  Assert.Equal(787, f.PrintImageHeight())
                                                                  f.cmdCancel.PerformClick()
                                                              End Sub)
                   main.PrintToolStripMenuItem.PerformClick()
                   Assert.Equal("15 x 20 Cm", size)
                   Ui.Answer(Of Global.PhotoFinesse.frmRatio)(Sub(f)
                                                                  f.NumericUpDownWidth.Value = 6
                                                                  f.NumericUpDownHeight.Value = 4
                                                                  f.cmdOK.PerformClick()
                                                              End Sub)
                   ' Changing the custom size to 6 by 4 must reach the print dialog's numbers; the
                   ' unit is not checked this time.
                   main.ComboBoxRatio.SelectedItem = "Change Custom Size"
                   Dim before = PdfCount()
                   Ui.Answer(Of Global.PhotoFinesse.frmPrint)(Sub(f)
                                                                  size = f.NumericUpDownWidth.Value & " x " & f.NumericUpDownHeight.Value
                                                                  f.cmdCancel.PerformClick()
                                                              End Sub)
                   main.PrintToolStripMenuItem.PerformClick()
                   Assert.Equal("6 x 4", size)
                   ' After Cancel no PDF may appear; the two-second pause gives any stray job time
                   ' to arrive before the count.
                   Threading.Thread.Sleep(2000)
                   Assert.Equal(before, PdfCount())
               End Sub)
    End Sub

End Class
