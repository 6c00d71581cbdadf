' Lets the user choose how large a PixelMap image is printed, then draws it on a single page
' through PrintDocument1. InitialiseP must run first: it stores the image, works out its aspect
' ratio and default orientation, then calls RefreshPrinterSettings. That method reads the paper
' and printable area, sets the up/down limits through SetUpDownMinMax, builds a thumbnail and
' draws the preview. The two size controls stay locked to the image aspect ratio, and MainSide
' records which one the user edited last. Both the preview and PrintPage derive the other side
' from MainSide, and the DontUpdate flags stop changes made by code from re-entering the change
' handlers.
Imports System.Drawing.Printing


Public Class frmPrint
    ''' <summary>
    ''' Stays True from InitialiseP until OK is clicked, so closing the form any other way reads as
    ''' cancelled.
    ''' </summary>
    Public Cancelled As Boolean
    Const CtlMargin As Integer = 10
    Dim PrintDialog1 As PrintDialog
    Dim ImgAspectRatio As Double
    Dim PageAspectRatio As Double
    ''' <summary>
    ''' While True, the up/down ValueChanged handlers do nothing, so values set by code neither
    ''' update the partner control nor redraw the preview.
    ''' </summary>
    Dim DontUpdateUpDownControls As Boolean
    Dim DontUpdateUnitDropdown As Boolean
    ''' <summary>
    ''' Thumbnail of the image scaled to cover the preview panel; it is rebuilt only when printer
    ''' settings are re-read, so preview redraws don't rescale the full image.
    ''' </summary>
    Dim SmallImg As Bitmap
    Dim PreviewImage As Bitmap
    ''' <summary>
    ''' Page measurements are in hundredths of an inch, as System.Drawing.Printing reports them; the
    ''' code treats them as portrait and swaps width and height when Landscape is set.
    ''' </summary>
    Dim PrintableArea As RectangleF
    Dim PaperSize As PaperSize
    Dim Landscape As Boolean
    Dim MainSide As String 'Whether the print property has Height or Width as the driving force

    Public PrintImage As PixelMap

    ''' <summary>
    ''' Returns the printed width in hundredths of an inch. When width drives, the control value is
    ''' converted: 4.0 inches gives 400, and 10 cm gives 10/0.0254 ≈ 393.7, stored as 394. Otherwise
    ''' it is the height times the aspect ratio. MainSide must be Width or Height, because any other
    ''' value makes the two functions call each other without end.
    ''' </summary>
    Public Function PrintImageWidth() As Integer
        If MainSide.ToLower = "width" Then
            If ComboBoxUnit.Text.ToLower.StartsWith("inch") Then
                Return NumericUpDownWidth.Value * 100
            Else
                Return CDbl(NumericUpDownWidth.Value) / 0.0254
            End If
        Else
            Return PrintImageHeight() * ImgAspectRatio
        End If
    End Function

    ''' <summary>
    ''' Mirrors PrintImageWidth: when width drives, a width of 400 at aspect ratio 1.6 gives a
    ''' height of 250.
    ''' </summary>
    Public Function PrintImageHeight() As Integer
        If MainSide.ToLower = "height" Then
            If ComboBoxUnit.Text.ToLower.StartsWith("inch") Then
                Return NumericUpDownHeight.Value * 100
            Else
                Return CDbl(NumericUpDownHeight.Value) / 0.0254
            End If
        Else
            Return PrintImageWidth() / ImgAspectRatio
        End If
    End Function

    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Re-reads the chosen printer's paper, printable area and orientation and rebuilds everything
    ''' that depends on them; PrintImage and ImgAspectRatio must already be set.
    ''' </summary>
    Private Sub RefreshPrinterSettings()
        Dim CustomSizeApplied As Boolean

        Me.Cursor = Cursors.WaitCursor
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        LabelPrinter.Text = PrintDocument1.PrinterSettings.PrinterName

        PrintableArea = PrintDocument1.DefaultPageSettings.PrintableArea
        PaperSize = PrintDocument1.DefaultPageSettings.PaperSize
        Landscape = PrintDocument1.DefaultPageSettings.Landscape
        ' Mono reports the printable area as empty; the whole sheet is taken instead.
        If PrintableArea.IsEmpty Then PrintableArea = New RectangleF(0, 0, PaperSize.Width, PaperSize.Height)
        ' PaperSize is treated as portrait, so landscape swaps the sides: paper 850 by 1100 gives
        ' 1100/850 ≈ 1.29 in landscape.
        If Landscape Then
            PageAspectRatio = PaperSize.Height / PaperSize.Width
        Else
            PageAspectRatio = PaperSize.Width / PaperSize.Height
        End If
        SetUpDownMinMax()

        ' Both flags are raised so that setting values and the unit below doesn't fire the
        ' handlers; SetUpDownMinMax clears the up/down flag on exit, hence it is raised again
        ' after each call.
        DontUpdateUpDownControls = True
        DontUpdateUnitDropdown = True
        ' A custom size from the main form is used only if it fits the maximum, comparing the
        ' numbers as they stand in the current unit. If they don't fit in inches, the second unit
        ' entry is tried with its own limits, and if that fails too, the first entry is restored.
        If (CustomSizeWidth <> 0) And (CustomSizeHeight <> 0) And _
                frmMain.ComboBoxRatio.Text.ToLower.StartsWith("custom") Then
            If (CustomSizeWidth <= NumericUpDownWidth.Maximum) And _
                    (CustomSizeHeight <= NumericUpDownHeight.Maximum) Then
                NumericUpDownWidth.Value = CustomSizeWidth
                NumericUpDownHeight.Value = CustomSizeHeight
                CustomSizeApplied = True
            ElseIf ComboBoxUnit.Text.ToLower.StartsWith("inch") Then
                ComboBoxUnit.Text = ComboBoxUnit.Items(1)
                SetUpDownMinMax()
                DontUpdateUpDownControls = True
                If (CustomSizeWidth <= NumericUpDownWidth.Maximum) And _
                        (CustomSizeHeight <= NumericUpDownHeight.Maximum) Then
                    NumericUpDownWidth.Value = CustomSizeWidth
                    NumericUpDownHeight.Value = CustomSizeHeight
                    CustomSizeApplied = True
                Else
                    ComboBoxUnit.Text = ComboBoxUnit.Items(0)
                    SetUpDownMinMax()
                    DontUpdateUpDownControls = True
                End If
            End If
        End If
        ' Without a usable custom size, the largest size that fits the printable area at the
        ' image's aspect ratio is chosen.
        If Not CustomSizeApplied Then
            NumericUpDownWidth.Value = NumericUpDownWidth.Maximum
            NumericUpDownHeight.Value = NumericUpDownHeight.Maximum
        End If
        DontUpdateUpDownControls = False
        DontUpdateUnitDropdown = False

        'Redraw image to bitmap
        Dim NewHeight As Integer
        Dim NewWidth As Integer
        ' The thumbnail covers the panel in both directions: a 300 by 200 panel at ratio 2 first
        ' gives 300 by 150, which is too short, so 400 by 200 is used.
        NewWidth = Panel1.Width
        NewHeight = NewWidth / ImgAspectRatio
        If NewHeight < Panel1.Height Then
            NewHeight = Panel1.Height
            NewWidth = NewHeight * ImgAspectRatio
        End If
        SmallImg = PrintImage.RedrawAtNewSize(NewWidth, NewHeight, True).Bitmap

        RefreshPreviewImage()


        PositionButton()

        Me.Cursor = Cursors.Default
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Places the button to the right of the printer name, pulled back inside the group box when a
    ''' long name would push it past the edge.
    ''' </summary>
    Private Sub PositionButton()
        cmdChangePrinter.Left = LabelPrinter.Right + CtlMargin
        If cmdChangePrinter.Right > GroupBoxPrinter.Width - CtlMargin Then
            cmdChangePrinter.Left = GroupBoxPrinter.Width - CtlMargin - cmdChangePrinter.Width
        End If
    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint

    End Sub

    ''' <summary>
    ''' Prints the page at the size from PrintImageWidth or PrintImageHeight, deriving the other
    ''' side through MainSide so the printed shape keeps the image aspect ratio.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim NewHeight As Integer
        Dim NewWidth As Integer
        If MainSide.ToLower = "width" Then
            NewWidth = PrintImageWidth()
            NewHeight = NewWidth / ImgAspectRatio
        Else
            NewHeight = PrintImageHeight()
            NewWidth = NewHeight * ImgAspectRatio
        End If

        Dim TargetTop As Integer
        Dim TargetLeft As Integer
        If CheckBoxCenter.Checked Then
            ' Centring uses the printable area with its sides swapped in landscape: a width of 800
            ' and an image 600 wide give a left offset of 100.
            If Landscape Then
                TargetLeft = (PrintableArea.Height - NewWidth) / 2
                TargetTop = (PrintableArea.Width - NewHeight) / 2
            Else
                TargetLeft = (PrintableArea.Width - NewWidth) / 2
                TargetTop = (PrintableArea.Height - NewHeight) / 2
            End If
        Else
            TargetLeft = 0
            TargetTop = 0
        End If
        e.Graphics.DrawImage(PrintImage.Bitmap, TargetLeft, TargetTop, NewWidth, NewHeight)

        If CheckBoxOutline.Checked Then
            e.Graphics.DrawRectangle(Pens.Black, TargetLeft, TargetTop, NewWidth, NewHeight)
        End If

        ' The full bitmap is released once drawn, and setting HasMorePages to False ends the job
        ' after one page.
        PrintImage.DisposeBitmap()
        e.HasMorePages = False
    End Sub

    Private Sub SetUpDownMinMax()
        'Set min/max of up/down controls, according to printer size and unit chosen
        Dim MaxWidth As Decimal
        Dim PageWidth As Decimal
        Dim PageHeight As Decimal
        If Landscape Then
            PageWidth = PrintableArea.Height
            PageHeight = PrintableArea.Width
        Else
            PageWidth = PrintableArea.Width
            PageHeight = PrintableArea.Height
        End If

        ' Shrinks one page side so the limits keep the image's shape: for 800 by 1050 at ratio
        ' 1.5, the height becomes Floor(800/1.5) = 533.
        If PageHeight > PageWidth / ImgAspectRatio Then
            PageHeight = Math.Floor(PageWidth / ImgAspectRatio)
        ElseIf PageWidth > PageHeight * ImgAspectRatio Then
            PageWidth = Math.Floor(PageHeight * ImgAspectRatio)
        End If

        ' Centimetre mode turns hundredths of an inch into tenths of a millimetre: 800 becomes
        ' 2032.
        If ComboBoxUnit.Text.ToLower = "cm" Then
            PageWidth *= 2.54
            PageHeight *= 2.54
        End If

        'Divide by 10 twice so that decimal place is only between cm and mm
        MaxWidth = Math.Floor(PageWidth / 10) / 10
        Dim MaxHeight As Decimal = Math.Floor(PageHeight / 10) / 10

        DontUpdateUpDownControls = True
        ' Values are lowered with the flag raised, so the handlers don't rescale the partner
        ' control.
        If NumericUpDownWidth.Value > MaxWidth Then
            NumericUpDownWidth.Value = MaxWidth
        End If
        NumericUpDownWidth.Maximum = MaxWidth

        If NumericUpDownHeight.Value > MaxHeight Then
            NumericUpDownHeight.Value = MaxHeight
        End If
        NumericUpDownHeight.Maximum = MaxHeight

        ' A minimum height of 1 and a minimum width equal to the ratio keep the smallest pair in
        ' proportion, for example 1.5 by 1 at ratio 1.5.
        If ImgAspectRatio > 0 Then
            NumericUpDownHeight.Minimum = 1
            NumericUpDownWidth.Minimum = 1 * ImgAspectRatio
        Else
            NumericUpDownWidth.Minimum = 1
            NumericUpDownHeight.Minimum = 1 / ImgAspectRatio
        End If


        DontUpdateUpDownControls = False
    End Sub

    ''' <summary>
    ''' Sets a control without firing the cross-update; the value is clamped into the control's
    ''' range first, because NumericUpDown throws when Value is assigned outside Minimum..Maximum.
    ''' </summary>
    Private Sub SetUpDownValue(ByRef NumControl As NumericUpDown, ByVal NewValue As Decimal)
        DontUpdateUpDownControls = True
        Dim NewNumControlValue As Decimal = NewValue
        If NewNumControlValue < NumControl.Minimum Then
            NewNumControlValue = NumControl.Minimum
        End If
        If NewNumControlValue > NumControl.Maximum Then
            NewNumControlValue = NumControl.Maximum
        End If
        NumControl.Value = NewNumControlValue
        DontUpdateUpDownControls = False
    End Sub

    ''' <summary>
    ''' Redraws the page preview: a grey sheet, the white printable area, and the thumbnail at the
    ''' chosen size and position, all at the page's scale.
    ''' </summary>
    Private Sub RefreshPreviewImage()
        Dim BgBrush As New SolidBrush(Color.FromArgb(230, 230, 230))
        If PreviewImage IsNot Nothing Then
            PreviewImage.Dispose()
        End If

        Dim NewHeight As Integer
        Dim NewWidth As Integer
        ' The preview takes the panel width at the page's aspect ratio, limited to the panel
        ' height.
        NewWidth = Panel1.Width
        NewHeight = NewWidth / PageAspectRatio
        If NewHeight > Panel1.Height Then
            NewHeight = Panel1.Height
            NewWidth = NewHeight * PageAspectRatio
        End If
        PreviewImage = New Bitmap(NewWidth, NewHeight)
        Dim g As Graphics = Graphics.FromImage(PreviewImage)
        g.SmoothingMode = Drawing2D.SmoothingMode.None
        g.InterpolationMode = Drawing2D.InterpolationMode.Low

        Dim PageScaleFactor As Double
        ' Gives paper hundredths of an inch per preview pixel; in landscape the paper's width lies
        ' along the preview height. Paper 850 wide shown 170 pixels wide gives 5, so a printable
        ' margin of 25 becomes 5 pixels.
        PageScaleFactor = IIf(Landscape, PaperSize.Width / PreviewImage.Height, PaperSize.Width / PreviewImage.Width)
        Dim PrintableAreaWidth, PrintableAreaHeight, PrintableAreaX, PrintableAreaY As Integer
        If Landscape Then
            PrintableAreaX = Math.Round(PrintableArea.Y / PageScaleFactor)
            PrintableAreaY = Math.Round(PrintableArea.X / PageScaleFactor)
            PrintableAreaWidth = Math.Round(PrintableArea.Height / PageScaleFactor)
            PrintableAreaHeight = Math.Round(PrintableArea.Width / PageScaleFactor)
        Else
            PrintableAreaX = Math.Round(PrintableArea.X / PageScaleFactor)
            PrintableAreaY = Math.Round(PrintableArea.Y / PageScaleFactor)
            PrintableAreaWidth = Math.Round(PrintableArea.Width / PageScaleFactor)
            PrintableAreaHeight = Math.Round(PrintableArea.Height / PageScaleFactor)
        End If

        g.FillRectangle(BgBrush, 0, 0, PreviewImage.Width, PreviewImage.Height) 'Background
        g.FillRectangle(Brushes.White, PrintableAreaX, PrintableAreaY, PrintableAreaWidth, PrintableAreaHeight) 'Print Area

        Dim TargetHeight, TargetWidth As Integer
        ' The chosen size is converted to hundredths of an inch, as in PrintImageWidth, and then
        ' to preview pixels.
        If ComboBoxUnit.Text.ToLower.StartsWith("inch") Then
            TargetWidth = CDbl(NumericUpDownWidth.Value * 100) / PageScaleFactor
            TargetHeight = CDbl(NumericUpDownHeight.Value * 100) / PageScaleFactor
        Else
            TargetWidth = (CDbl(NumericUpDownWidth.Value) / 0.0254) / PageScaleFactor
            TargetHeight = (CDbl(NumericUpDownHeight.Value) / 0.0254) / PageScaleFactor
        End If
        'Make sure image is not being stretched, in the way it will be printed
        If MainSide.ToLower = "width" Then
            TargetHeight = TargetWidth / ImgAspectRatio
        Else
            TargetWidth = TargetHeight * ImgAspectRatio
        End If

        Dim TargetLeft, TargetTop As Integer
        If CheckBoxCenter.Checked Then
            ' Unlike PrintPage, the offset adds the printable area's position, because the preview
            ' shows the whole sheet.
            TargetLeft = PrintableAreaX + (PrintableAreaWidth - TargetWidth) / 2
            TargetTop = PrintableAreaY + (PrintableAreaHeight - TargetHeight) / 2
        Else
            TargetLeft = PrintableAreaX
            TargetTop = PrintableAreaY
        End If

        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(SmallImg, TargetLeft, TargetTop, TargetWidth, TargetHeight)

        If CheckBoxOutline.Checked Then
            g.DrawRectangle(Pens.Black, TargetLeft, TargetTop, TargetWidth, TargetHeight)
        End If
        g.Dispose()
        BgBrush.Dispose()

        ' The panel and group box are resized to the preview, so later calls measure against this
        ' new panel height.
        PictureBox1.Width = PreviewImage.Width
        PictureBox1.Height = PreviewImage.Height
        PictureBox1.Left = (Panel1.Width - PictureBox1.Width) / 2
        PictureBox1.Top = 0
        Panel1.Height = PictureBox1.Height
        GroupBoxPreview.Height = Panel1.Bottom + CtlMargin
        PictureBox1.Image = PreviewImage
    End Sub

    ''' <summary>
    ''' Shows the standard preview dialog, which renders the page through PrintDocument1_PrintPage.
    ''' </summary>
    Public Sub PrintPreview()
        Dim PPDialog As New PrintPreviewDialog()
        PPDialog.Document = PrintDocument1
        PPDialog.ShowDialog()
        PPDialog.Dispose()
    End Sub

    Private Sub cmdChangePrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangePrinter.Click
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Settings are re-read only when the dialog is accepted, because paper or orientation may
        ' have changed.
        If PrintDialog1.ShowDialog = DialogResult.OK Then
            RefreshPrinterSettings()
        End If
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub NumericUpDownWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownWidth.ValueChanged
        If Not DontUpdateUpDownControls Then
            If ImgAspectRatio <> 0 Then
                ' Keeps the height in proportion, rounded to one decimal: width 6.0 at ratio 1.5
                ' gives 4.0. SetUpDownValue raises the flag so the height handler doesn't answer
                ' back, and MainSide then records width as the driving side.
                SetUpDownValue(NumericUpDownHeight, Math.Round(CDbl(NumericUpDownWidth.Value) / ImgAspectRatio, 1))
            End If
            MainSide = "Width"
            RefreshPreviewImage()
        End If
    End Sub

    Private Sub NumericUpDownHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownHeight.ValueChanged
        If Not DontUpdateUpDownControls Then
            If ImgAspectRatio <> 0 Then
                ' Mirrors the width handler: height 4.0 at ratio 1.5 gives width 6.0.
                SetUpDownValue(NumericUpDownWidth, Math.Round(CDbl(NumericUpDownHeight.Value) * ImgAspectRatio, 1))
            End If
            MainSide = "Height"
            RefreshPreviewImage()
        End If
    End Sub

    Private Sub ComboBoxUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUnit.SelectedIndexChanged
        If Not DontUpdateUnitDropdown Then
            ' Values aren't converted to the new unit; the limits are recomputed and any value
            ' above them is clamped.
            SetUpDownMinMax()
            RefreshPreviewImage()
        End If
    End Sub

    Private Sub CheckBoxCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCenter.CheckedChanged
        ' Skipped until the first preview exists, since RefreshPrinterSettings has not yet
        ' supplied what the drawing needs.
        If PreviewImage IsNot Nothing Then
            RefreshPreviewImage()
        End If
    End Sub

    Private Sub CheckBoxOutline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOutline.CheckedChanged
        If PreviewImage IsNot Nothing Then
            RefreshPreviewImage()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Cancelled = False
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Prepares the form and must run before the form is shown.
    ''' </summary>
    Public Sub InitialiseP(ByRef FullSizeImage As PixelMap)
        Cancelled = True

        'Set up print dialog box
        PrintDialog1 = New PrintDialog()
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSomePages = False
        PrintDialog1.AllowCurrentPage = False
        PrintDialog1.AllowSelection = False

        PositionButton()

        PrintImage = FullSizeImage

        ' An AspectRatio of 0 from the viewer falls back to the image's own width over its height.
        If frmMain.ImageViewer1.AspectRatio = 0 Then
            ImgAspectRatio = frmMain.ImageViewer1.OverallImageWidth / frmMain.ImageViewer1.OverallImageHeight
        Else
            ImgAspectRatio = frmMain.ImageViewer1.AspectRatio
        End If

        'Choose the orientation (for printing) that will best fit the image most of the time.  
        'User has ability to override
        If ImgAspectRatio > 1 Then
            PrintDocument1.DefaultPageSettings.Landscape = True
            MainSide = "Width"
        Else
            PrintDocument1.DefaultPageSettings.Landscape = False
            MainSide = "Height"
        End If

        DontUpdateUnitDropdown = True
        ' Defaults to the first unit, with the flag raised so the change handler doesn't run
        ' before the page has been read.
        If ComboBoxUnit.Text = "" Then
            ComboBoxUnit.Text = ComboBoxUnit.Items(0) 'Inches
        End If
        DontUpdateUnitDropdown = False

        ' Must come after the image and ratio are set, because it divides by the ratio and redraws
        ' the image.
        RefreshPrinterSettings()

        Me.Cursor = Cursors.Default
    End Sub

End Class
