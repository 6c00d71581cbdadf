''' <summary>
''' Drives the main editing window. It opens an image through the shared ImageOpenSave object and
''' passes slider, check box and combo box settings into ImageViewer1 as they change. For saving and
''' printing it renders a full-size result from the viewer. Edit handlers wrap their change in
''' StartWait and FinishWait: StartWait disables the tab strip and viewer and shows a wait cursor,
''' and FinishWait re-enables them and shows the staged StatusBarText; both do nothing until a
''' successful open sets ImageLoaded. While the window is resized the current picture is only
''' stretched, and the full re-render waits for ResizeEnd or TimerResize.
''' </summary>
Public Class frmMain

    Private PreviousCartoonColDepth As Integer
    Private PreviousCartoonVariation As Integer
    ''' <summary>
    ''' Set by CheckForUpdates on its first run, so the update check happens once even though both
    ''' Load and Resize call it.
    ''' </summary>
    Private FrmMainLoaded As Boolean

    ''' <summary>
    ''' Holds the opened Image and the open and save file names, and runs the file dialogs and the
    ''' save; several resize and ratio paths test its Image before touching the picture.
    ''' </summary>
    Public OpenSave As ImageOpenSave

    ''' <summary>
    ''' Window state seen at the end of the previous Resize, used to detect that the window has just
    ''' left the maximised state.
    ''' </summary>
    Private PreviousWindowState As FormWindowState

    ''' <summary>
    ''' Gap in pixels used by all of the layout code in this form.
    ''' </summary>
    Private Const ControlMargin As Integer = 10

    ''' <summary>
    ''' While True, ComboBoxRatio_SelectedIndexChanged returns at once; it is raised while the
    ''' custom size dialog is open and while the handler rewrites the combo text itself, so those
    ''' writes do not re-enter the handler.
    ''' </summary>
    Private DontActionComboBoxChange As Boolean
    ''' <summary>
    ''' Last ratio choice that was fully applied; it is written back into the combo box when the
    ''' custom size dialog is cancelled.
    ''' </summary>
    Private PreviousComboBoxValue As String

    ''' <summary>
    ''' Message staged before StartWait, then shown and cleared by FinishWait; a blank value hides
    ''' the status label.
    ''' </summary>
    Private StatusBarText As String

    ''' <summary>
    ''' False until OpenImage succeeds; while it is False, StartWait and FinishWait return at once,
    ''' so edits still set viewer properties but show no wait cursor or status message.
    ''' </summary>
    Private ImageLoaded As Boolean

    ''' <summary>
    ''' Runs the update check and sets the captions, prepares the watermark and may show the about
    ''' dialog. It then copies each control's starting value into the viewer, so the viewer matches
    ''' the controls before any ValueSet event fires.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' next bit only used if a new update has been published on the server

        CheckForUpdates()


        Me.Text = "Photo Finesse"
        AboutToolStripMenuItem.Text = "About Photo Finesse"
        UsingToolStripMenuItem.Text = "Using Photo Finesse"

        ImageLoaded = False

        ' Fills the <product> placeholder in the registration form's label; if the placeholder is
        ' already gone, Replace leaves the text unchanged, so running this twice is harmless.
        frmRegistered.Label2.Text = Replace(frmRegistered.Label2.Text, "<product>", "Photo Finesse")

        ' Created before any handler reads OpenSave.Image; ResizeBegin, ResizeEnd, TimerResize and
        ' the ratio handler all dereference it.
        OpenSave = New ImageOpenSave


        ' The watermark is built only when WatermarkImage is not already set, so a reloaded form
        ' reuses it, and MakeSemiTransparent runs on it once, at creation.
        If WatermarkImage Is Nothing Then
            WatermarkImage = New PixelMap(My.Resources.Watermark)
            MakeSemiTransparent(WatermarkImage.Bitmap, 100)
        End If


        ' When the stored setting differs from RegCode (compared without case), the register
        ' button is shown and the about dialog opens modally before the rest of Load runs.
        If (GetSetting("PhotFin", "rg", "cd", "").ToLower <> RegCode.ToLower) Then

            ToolStripRegister.Visible = True

            frmAbout.UpdateForm()
            frmAbout.ShowDialog()


        End If

        ' end unregistered stuff

        ComboBoxRatio.Text = CStr(ComboBoxRatio.Items(0))
        ComboBoxEffect.Text = CStr(ComboBoxEffect.Items(0))

        ' Cleared here so that ratio choices the user makes from now on are applied.
        DontActionComboBoxChange = False

        ' The border width, curve and fade sliders feed the viewer's BorderPerc and its Vignette
        ' settings; each slider's ValueSet handler repeats the same mapping.
        ImageViewer1.BorderPerc = CtlSliderBorderWidth.Value
        ImageViewer1.Vignette.Curve = CtlSliderBorderCurve.Value
        ImageViewer1.Vignette.Thickness = CtlSliderBorderFade.Value

        ImageViewer1.Brightness = CtlSliderBrightness.Value
        ImageViewer1.Contrast = CtlSliderContrast.Value

        ImageViewer1.SepiaColor = CtlSliderSepiaGrayscale.Color
        ImageViewer1.SepiaStrength = CtlSliderSepiaBlend.Value

        ImageViewer1.CanvasSize = CtlSliderCanvasSize.Value
        ImageViewer1.CanvasStrength = CtlSliderCanvasStrength.Value

        ImageViewer1.CartoonColorDepth = HorizScrollBarCartoonColDepth.ScrollValue
        ' Variation is passed as a fraction of the scroll range: with MaxValue 100 and ScrollValue
        ' 25 the viewer gets 0.25. The cartoon variation ValueSet handler uses the same formula.
        ImageViewer1.CartoonVariation = HorizScrollCartoonVariation.ScrollValue / HorizScrollCartoonVariation.MaxValue

    End Sub

    ''' <summary>
    ''' Refreshes the about dialog before showing it modally; Load and the register button use the
    ''' same pair of calls.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.UpdateForm()
        frmAbout.ShowDialog()
    End Sub

    Private Sub UsingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsingToolStripMenuItem.Click

        frmHelp.ShowDialog()

    End Sub


    Private Sub ToolStripRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripRegister.Click

        frmAbout.UpdateForm()
        frmAbout.ShowDialog()

    End Sub

    ''' <summary>
    ''' The quoted mailto URI, with its subject parameter, reaches xdg-open as a single command-line
    ''' argument.
    ''' </summary>
    Private Sub ContactSupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactSupportToolStripMenuItem.Click

        ' Mono's shell execute does not fall back to xdg-open here, so xdg-open is named.
        Process.Start("xdg-open", """mailto:support@mail.example?subject=Photo Finesse""")

    End Sub

    ''' <summary>
    ''' Lays out the tab strip above the status bar and the viewer between the tool strip and the
    ''' tab strip. When the window is maximised, or restored from maximised, it stretches the
    ''' current picture and starts TimerResize, so the costly re-render runs after the layout
    ''' settles.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' next bit only used if a new update has been published on the server

        CheckForUpdates()

        ' A minimised window has an empty client rectangle, so the sums below would go below zero.
        If Not Me.WindowState = FormWindowState.Minimized Then
            ' otherwise it crashes

            TabControl1.Width = Me.ClientRectangle.Width - 2 * TabControl1.Left
            ' The tab strip keeps its height and sits ControlMargin above the status strip. The
            ' viewer takes the space in between: a tool strip bottom of 50 and a tab top of 600
            ' give the viewer Top 60 and Height 530.
            TabControl1.Top = StatusStrip1.Top - ControlMargin - TabControl1.Height

            ImageViewer1.Top = ToolStrip1.Bottom + ControlMargin
            ImageViewer1.Left = TabControl1.Left
            ' Left equals the tab strip's left and is subtracted twice, giving equal margins on
            ' both sides.
            ImageViewer1.Width = Me.ClientRectangle.Width - 2 * ImageViewer1.Left
            ImageViewer1.Height = TabControl1.Top - ImageViewer1.Top - ControlMargin

        End If

        ' Maximising and restoring do not raise ResizeBegin or ResizeEnd, so these two cases start
        ' the timer to get the same stretch-then-render sequence.
        If Me.WindowState = FormWindowState.Maximized Then
            ' otherwise, if it just starts maximised then does nothing

            ImageViewer1.Panel1.BackgroundImageLayout = ImageLayout.Stretch
            ImageViewer1.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

            ' The wait cursor stays until TimerResize_Tick restores it.
            Me.Cursor = Cursors.WaitCursor
            TimerResize.Enabled = True

        ElseIf Not Me.WindowState = FormWindowState.Minimized AndAlso Me.PreviousWindowState = FormWindowState.Maximized Then
            ' otherwise, if it has hidden and displayed again, it doesn't resize the picbox

            ImageViewer1.Panel1.BackgroundImageLayout = ImageLayout.Stretch
            ImageViewer1.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

            Me.Cursor = Cursors.WaitCursor
            TimerResize.Enabled = True

        End If

        ' Recorded last, so the next Resize can tell that the window has just left the maximised
        ' state.
        Me.PreviousWindowState = Me.WindowState


    End Sub

    Private Sub OpenImage()

        If OpenSave.OpenFile Then

            ' Must be set before StartWait, which otherwise returns at once and shows no wait
            ' cursor or message.
            ImageLoaded = True

            StatusBarText = "File Opened"

            StartWait()

            ' A new PixelMap wraps the opened image and becomes the viewer's master image; later
            ' saves and prints render from the viewer, not from OpenSave.Image.
            ImageViewer1.SetMasterImage(New PixelMap(OpenSave.Image))

            ToolStripSave.Enabled = True
            ToolStripPrint.Enabled = True
            SaveToolStripMenuItem.Enabled = True
            SaveAsToolStripMenuItem.Enabled = True
            PrintToolStripMenuItem.Enabled = True

            Me.Text = "Photo Finesse - " & OpenSave.OpenFileNameOnly

            FinishWait()


        End If

    End Sub

    Private Sub ToolStripOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripOpen.Click

        OpenImage()


    End Sub


    ''' <summary>
    ''' During a drag the viewer's picture and background are stretched rather than re-rendered;
    ''' ResizeEnd then asks the viewer to rebuild at the new size.
    ''' </summary>
    Private Sub frmMain_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin

        If OpenSave.Image IsNot Nothing Then

            ImageViewer1.Panel1.BackgroundImageLayout = ImageLayout.Stretch
            ImageViewer1.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

        End If

    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd

        If OpenSave.Image IsNot Nothing Then
            ImageViewer1.Resized()
        End If

    End Sub

    Private Sub CtlSliderZoom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderZoom.Load

    End Sub

    ''' <summary>
    ''' Zoom is applied whether or not an image is loaded; the wait cursor and status text surround
    ''' it only when one is.
    ''' </summary>
    Private Sub CtlSliderZoom_ValueSet() Handles CtlSliderZoom.ValueSet

        If ImageLoaded Then

            StatusBarText = "Zoom Changed"
            StartWait()

        End If

        ImageViewer1.Zoom = CtlSliderZoom.Value

        If ImageLoaded Then
            FinishWait()
        End If

    End Sub


    ''' <summary>
    ''' Keeps the zoom info panel right-aligned and stretches the zoom slider across the gap. With a
    ''' page width of 800 and a panel width of 120, the panel sits at 670; with the combo ending at
    ''' 150, the slider starts at 160 and is 500 wide.
    ''' </summary>
    Private Sub TabPage1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Resize

        PanelZoomInfo.Left = Me.TabPage1.ClientRectangle.Width - ControlMargin - PanelZoomInfo.Width

        ComboBoxRatio.Left = ControlMargin
        Label2.Left = ControlMargin
        CtlSliderZoom.Left = ComboBoxRatio.Right + ControlMargin
        CtlSliderZoom.Width = PanelZoomInfo.Left - CtlSliderZoom.Left - ControlMargin


    End Sub

    Private Sub TimerResize_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerResize.Tick

        ' Disabled first, so each start of the timer gives exactly one re-render.
        TimerResize.Enabled = False

        If OpenSave.Image IsNot Nothing Then
            ImageViewer1.Resized()
        End If

        Me.Cursor = Cursors.Default

        ' Returns the viewer to unstretched display after Resize set it to stretch.
        ImageViewer1.Panel1.BackgroundImageLayout = ImageLayout.None
        ImageViewer1.PictureBox1.SizeMode = PictureBoxSizeMode.Normal


    End Sub

    Private Sub CheckBoxBorder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBorder.CheckedChanged

        If ImageLoaded Then

            If CheckBoxBorder.Checked Then
                StatusBarText = "Border Created"
            Else
                StatusBarText = "Border Removed"
            End If

            StartWait()

        End If

        ' The viewer property is set even when no image is open; only the wait feedback depends on
        ' ImageLoaded.
        ImageViewer1.Border = CheckBoxBorder.Checked

        If ImageLoaded Then
            FinishWait()
        End If

    End Sub


    Private Sub CtlSliderBorderWidth_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderBorderWidth.Load

    End Sub

    ''' <summary>
    ''' Maps the chosen ratio text, compared without case, to ImageViewer1.AspectRatio: 0 for show
    ''' whole, 1 for square, the stored custom width over height for the custom entries, and the
    ''' opened image's height over width for the swap entry.
    ''' </summary>
    Private Sub ComboBoxRatio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRatio.SelectedIndexChanged


        If DontActionComboBoxChange Then
            Exit Sub
        End If

        If ImageLoaded Then
            StatusBarText = "Size/Ratio Adjusted"
            StartWait()
        End If

        ' Branch order matters: the exact "custom size" test must come before the
        ' StartsWith("custom size") test, because generated items such as "Custom Size (4 x 3)"
        ' share that prefix and should only reapply the stored ratio.
        If (ComboBoxRatio.Text.ToLower.StartsWith("show whole")) Then

            ImageViewer1.AspectRatio = 0

        ElseIf ComboBoxRatio.Text.ToLower = "square" Then

            ImageViewer1.AspectRatio = 1

        ElseIf ComboBoxRatio.Text.ToLower = "custom size" Then

            ' don't enable the ComboBoxRatio change event

            DontActionComboBoxChange = True

            ' The size dialog opens modally with the handler muted. On cancel, the previous choice
            ' is written back without re-entering this handler, the staged message is dropped, and
            ' FinishWait re-enables the controls.
            frmRatio.Setup()
            frmRatio.ShowDialog()

            If frmRatio.Cancelled Then

                ComboBoxRatio.Text = PreviousComboBoxValue
                DontActionComboBoxChange = False

                StatusBarText = ""
                FinishWait()

                Exit Sub

            End If

            ' set the hidden combo box item to be the new custom size

            ComboBoxRatio.Items(ComboBoxRatio.Items.Count - 1) = "Custom Size (" & CStr(frmRatio.NumericUpDownWidth.Value) & " x " & CStr(frmRatio.NumericUpDownHeight.Value) & ")"
            ' Appending "Change Custom Size" leaves the custom size item second from last, which
            ' is the index the change branch below rewrites.
            ComboBoxRatio.Items.Add("Change Custom Size")

            ' The stored width and height are read after the dialog closes; for 1600 and 1200 the
            ' ratio is about 1.333.
            ImageViewer1.AspectRatio = CustomSizeWidth / CustomSizeHeight

            DontActionComboBoxChange = False


        ElseIf ComboBoxRatio.Text.ToLower = "change custom size" Then

            ' don't enable the ComboBoxRatio change event

            DontActionComboBoxChange = True

            frmRatio.Setup()
            frmRatio.ShowDialog()

            If frmRatio.Cancelled Then

                ComboBoxRatio.Text = PreviousComboBoxValue
                DontActionComboBoxChange = False

                StatusBarText = ""
                FinishWait()

                Exit Sub

            End If


            ' Rewrites the existing custom size item in place instead of appending a new one.
            ComboBoxRatio.Items(ComboBoxRatio.Items.Count - 2) = "Custom Size (" & CStr(frmRatio.NumericUpDownWidth.Value) & " x " & CStr(frmRatio.NumericUpDownHeight.Value) & ")"

            ImageViewer1.AspectRatio = CustomSizeWidth / CustomSizeHeight

            ' Shows the rewritten custom entry as the selection instead of "Change Custom Size";
            ' the muted flag keeps this write from re-entering the handler.
            ComboBoxRatio.Text = "Custom Size (" & CStr(frmRatio.NumericUpDownWidth.Value) & " x " & CStr(frmRatio.NumericUpDownHeight.Value) & ")"

            DontActionComboBoxChange = False

        ElseIf ComboBoxRatio.Text.ToLower.StartsWith("custom size") Then

            ' Choosing an existing "Custom Size (W x H)" entry reuses the stored width and height;
            ' the numbers in the text are not parsed.
            ImageViewer1.AspectRatio = CustomSizeWidth / CustomSizeHeight

        ElseIf ComboBoxRatio.Text.ToLower.StartsWith("swap width/height") AndAlso OpenSave.Image IsNot Nothing Then

            ' Uses the opened image's own height over width: 3000 by 2000 pixels gives about
            ' 0.667. With no image open, no ratio is set.
            ImageViewer1.AspectRatio = OpenSave.Image.Height / OpenSave.Image.Width

        ElseIf OpenSave.Image Is Nothing Then
            ' do nothing
        End If


        ' Recorded only after a choice has been applied, because the cancel paths exit above; a
        ' later cancel therefore restores the last applied choice.
        PreviousComboBoxValue = ComboBoxRatio.Text

        If ImageLoaded Then
            FinishWait()
        End If

    End Sub

    ''' <summary>
    ''' Cancelled is set to True before the modal border dialog opens, so the dialog must clear it
    ''' for the choice to take effect. The PanelBorder preview is updated first, then the viewer
    ''' receives the image, plain colour or custom image settings and redraws its border.
    ''' </summary>
    Private Sub ChangeBorder()

        frmBorder.Cancelled = True

        frmBorder.ShowDialog()

        If frmBorder.Cancelled = False Then

            ' The PanelBorder swatch shows the choice: the image thumbnail, the plain colour with
            ' no image, or otherwise the custom thumbnail.
            If frmBorder.RadioButtonImage.Checked Then

                ImageViewer1.Panel1.BackColor = Me.BackColor
                PanelBorder.BackgroundImage = frmBorder.ThumbnailImage


            ElseIf frmBorder.RadioButtonPlain.Checked Then

                PanelBorder.BackColor = frmBorder.SelectedColor
                PanelBorder.BackgroundImage = Nothing

            Else

                ImageViewer1.Panel1.BackColor = Me.BackColor
                PanelBorder.BackgroundImage = frmBorder.CustomThumbnail.Bitmap

            End If

            ' The wait cursor and message appear only when the border is switched on; FinishWait
            ' below runs for any open image and, with no message staged, just hides the status
            ' label.
            If CheckBoxBorder.Checked Then

                If ImageLoaded Then

                    StatusBarText = "Border Changed"
                    StartWait()

                End If

            End If

            If frmBorder.RadioButtonImage.Checked Then

                ImageViewer1.Border_IsImage = True
                ImageViewer1.Border_Image = frmBorder.BorderImage
                ImageViewer1.Border_AlignPrefix = frmBorder.AlignPrefix

                ImageViewer1.RefreshBorder()

            ElseIf frmBorder.RadioButtonPlain.Checked Then

                ' The plain colour goes to both the border and the vignette, and the vignette
                ' leaves image mode; the two image branches leave the vignette settings unchanged.
                ImageViewer1.Border_IsImage = False
                ImageViewer1.Vignette.IsImage = False

                ImageViewer1.Border_Image = Nothing

                ImageViewer1.Border_Color = frmBorder.SelectedColor
                ImageViewer1.Vignette.VignetteColor = frmBorder.SelectedColor

                ImageViewer1.RefreshBorder()

            Else ' custom image

                ImageViewer1.Border_IsImage = True
                ImageViewer1.Border_Image = frmBorder.CustomImage
                ImageViewer1.Border_AlignPrefix = frmBorder.AlignPrefix
                ImageViewer1.RefreshBorder()

            End If

            If ImageLoaded Then
                FinishWait()
            End If

        End If


    End Sub

    Private Sub LinkBorder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBorder.LinkClicked

        ChangeBorder()

    End Sub

    Private Sub CtlSliderBorderCurve_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderBorderCurve.Load

    End Sub

    Private Sub CtlSliderBorderCurve_ValueSet() Handles CtlSliderBorderCurve.ValueSet

        If ImageLoaded Then

            If CheckBoxBorder.Checked Then

                StatusBarText = "Border Changed"
                StartWait()

            End If

        End If

        ' Curve is stored on the Vignette object, so DrawImage is called afterwards to render the
        ' change.
        ImageViewer1.Vignette.Curve = CtlSliderBorderCurve.Value
        ImageViewer1.DrawImage()

        If ImageLoaded Then
            FinishWait()
        End If

    End Sub

    Private Sub CtlSliderBorderFade_ValueSet() Handles CtlSliderBorderFade.ValueSet

        If ImageLoaded Then

            If CheckBoxBorder.Checked Then

                StatusBarText = "Border Changed"
                StartWait()

            End If

        End If

        ' Fade sets the vignette thickness and redraws, the same way the curve slider does.
        ImageViewer1.Vignette.Thickness = CtlSliderBorderFade.Value
        ImageViewer1.DrawImage()


        If ImageLoaded Then
            FinishWait()

        End If

    End Sub

    ''' <summary>
    ''' Shows the settings panel for the chosen effect, hides the other two, and names the effect on
    ''' the viewer; "none" clears the name and hides all three panels. Text that matches no branch
    ''' leaves the panels and the effect unchanged.
    ''' </summary>
    Private Sub ComboBoxEffect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEffect.SelectedIndexChanged

        If ImageLoaded Then

            StatusBarText = "Effect Changed"
            StartWait()

        End If

        If (ComboBoxEffect.Text.ToLower = "none") Then

            ' Replaces the message staged before StartWait, so FinishWait shows "Effect Removed".
            StatusBarText = "Effect Removed"

            PanelSepia.Visible = False
            PanelCanvas.Visible = False
            PanelCartoon.Visible = False

            ImageViewer1.EffectName = ""

        ElseIf (ComboBoxEffect.Text.ToLower = "sepia") Then

            PanelCanvas.Visible = False
            PanelCartoon.Visible = False

            PanelSepia.Visible = True

            ImageViewer1.EffectName = "Sepia"

        ElseIf (ComboBoxEffect.Text.ToLower = "canvas") Then

            PanelSepia.Visible = False
            PanelCartoon.Visible = False

            PanelCanvas.Visible = True

            ImageViewer1.EffectName = "Canvas"

        ElseIf (ComboBoxEffect.Text.ToLower = "cartoon") Then

            PanelSepia.Visible = False
            PanelCanvas.Visible = False

            PanelCartoon.Visible = True

            ImageViewer1.EffectName = "Cartoon"

        End If

        If ImageLoaded Then
            FinishWait()
        End If


    End Sub

    ''' <summary>
    ''' Raised by the viewer to say whether the picture can be panned; the zoom info panel, hand
    ''' icon and its label are enabled or greyed together.
    ''' </summary>
    Private Sub ImageViewer1_CanMove(ByVal Moveable As Boolean) Handles ImageViewer1.CanMove

        If Moveable Then

            PanelZoomInfo.Enabled = True
            PanelHand.BackgroundImage = My.Resources.hand
            Label1.Enabled = True

        Else

            PanelZoomInfo.Enabled = False
            PanelHand.BackgroundImage = My.Resources.hand_disabled
            Label1.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Undoes StartWait: it re-enables the tab strip and viewer, restores the cursor, and moves the
    ''' staged StatusBarText into the status label. Clearing StatusBarText afterwards keeps one
    ''' action's message from appearing after the next.
    ''' </summary>
    Private Sub FinishWait()

        If Not ImageLoaded Then
            Exit Sub
        End If


        ' the following line needed otherwise controls are still disabled when status bar message should be displayed
        TabControl1.Enabled = True
        ImageViewer1.Enabled = True

        ' Because of Trim, a message made only of spaces also hides the label.
        If StatusBarText.Trim = "" Then
            ToolStripStatusLabel1.Visible = False

        Else
            ToolStripStatusLabel1.Visible = True

        End If


        Me.Cursor = Cursors.Default

        ToolStripStatusLabel1.Text = StatusBarText
        StatusBarText = ""

    End Sub


    Private Sub ImageViewer1_Load_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageViewer1.Load

    End Sub

    Private Sub CtlSliderSepiaTone_ValueChanged() Handles CtlSliderSepiaTone.ValueChanged

        ' While the tone slider moves, only the grayscale slider's ColorTo follows it; the viewer
        ' is updated on ValueSet.
        CtlSliderSepiaGrayscale.ColorTo = CtlSliderSepiaTone.Color

    End Sub

    Private Sub CtlSliderSepiaTone_ValueSet() Handles CtlSliderSepiaTone.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ' Sends the grayscale slider's Color, not the tone slider's own, so the viewer gets the
        ' colour shown on the grayscale slider.
        ImageViewer1.SepiaColor = CtlSliderSepiaGrayscale.Color

        FinishWait()

    End Sub

    Private Sub CtlSliderSepiaGrayscale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderSepiaGrayscale.Load

    End Sub

    Private Sub CtlSliderSepiaGrayscale_ValueSet() Handles CtlSliderSepiaGrayscale.ValueSet

        ' No ImageLoaded test is needed here, because StartWait and FinishWait return at once when
        ' no image is open.
        StatusBarText = "Effect Changed"
        StartWait()

        ImageViewer1.SepiaColor = CtlSliderSepiaGrayscale.Color

        FinishWait()


    End Sub


    Private Sub CtlSliderSepiaBlend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderSepiaBlend.Load

    End Sub

    Private Sub CtlSliderSepiaBlend_ValueSet() Handles CtlSliderSepiaBlend.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ImageViewer1.SepiaStrength = CtlSliderSepiaBlend.Value

        FinishWait()


    End Sub

    Private Sub TabPage4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage4.Click

    End Sub


    Private Sub TabPage4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage4.Resize

        ' The three effect panels are stacked in the same spot to the right of the effect combo
        ' box, at full page height, and only the visible one shows. A page width of 700 and a
        ' combo right edge of 150 give Left 160 and Width 530.
        PanelSepia.Left = ComboBoxEffect.Right + ControlMargin
        PanelSepia.Top = 0

        PanelSepia.Width = TabPage4.ClientRectangle.Width - PanelSepia.Left - ControlMargin
        PanelSepia.Height = TabPage4.ClientRectangle.Height

        PanelCanvas.Left = PanelSepia.Left
        PanelCanvas.Top = PanelSepia.Top
        PanelCanvas.Width = PanelSepia.Width
        PanelCanvas.Height = PanelSepia.Height

        PanelCartoon.Left = PanelSepia.Left
        PanelCartoon.Top = PanelSepia.Top
        PanelCartoon.Width = PanelSepia.Width
        PanelCartoon.Height = PanelSepia.Height

    End Sub

    Private Sub CtlSliderCanvasSize_ValueSet() Handles CtlSliderCanvasSize.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ' With an image open, this text is written after StartWait cleared the label, so it shows
        ' during the render; FinishWait then replaces it with the staged message.
        ToolStripStatusLabel1.Text = "Adjusting Effect"


        ImageViewer1.CanvasSize = CtlSliderCanvasSize.Value

        FinishWait()

    End Sub

    Private Sub CtlSliderCanvasStrength_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderCanvasStrength.Load

    End Sub

    Private Sub CtlSliderCanvasStrength_ValueSet() Handles CtlSliderCanvasStrength.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ImageViewer1.CanvasStrength = CtlSliderCanvasStrength.Value

        FinishWait()

    End Sub

    ''' <summary>
    ''' Clears the status label, shows the wait cursor and disables the tab strip and viewer. It
    ''' then pumps messages for about 10 milliseconds, so these changes are painted before the
    ''' caller starts its render. On Error Resume Next keeps an error in these steps from reaching
    ''' the caller.
    ''' </summary>
    Private Sub StartWait()

        If Not ImageLoaded Then
            Exit Sub
        End If


        On Error Resume Next

        ToolStripStatusLabel1.Text = ""


        Me.Cursor = Cursors.WaitCursor

        TabControl1.Enabled = False
        ImageViewer1.Enabled = False

        Dim WaitUntil As Date

        ' Target is 10 milliseconds from now, as a date and time, so that it still passes when
        ' midnight falls in between. For example, 10:00:00.500 gives 10:00:00.510.
        WaitUntil = Now.AddMilliseconds(10)

        Do While (Now < WaitUntil)

            ' The tab strip and viewer are already disabled, so input aimed at them is not acted
            ' on during this pump.
            Application.DoEvents()


        Loop


    End Sub

    Private Sub CtlSliderBrightness_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderBrightness.Load

    End Sub

    Private Sub CtlSliderBrightness_ValueSet() Handles CtlSliderBrightness.ValueSet

        StatusBarText = "Brightness Adjusted"
        StartWait()

        ImageViewer1.Brightness = CtlSliderBrightness.Value

        FinishWait()

    End Sub

    Private Sub CtlSliderContrast_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderContrast.Load

    End Sub

    Private Sub CtlSliderContrast_ValueSet() Handles CtlSliderContrast.ValueSet

        StatusBarText = "Contrast Adjusted"
        StartWait()

        ImageViewer1.Contrast = CtlSliderContrast.Value

        FinishWait()

    End Sub

    Private Sub HorizScrollBarCartoonColDepth_ValueSet() Handles HorizScrollBarCartoonColDepth.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ImageViewer1.CartoonColorDepth = HorizScrollBarCartoonColDepth.ScrollValue

        FinishWait()


    End Sub

    Private Sub HorizScrollCartoonVariation_ValueSet() Handles HorizScrollCartoonVariation.ValueSet

        StatusBarText = "Effect Changed"
        StartWait()

        ImageViewer1.CartoonVariation = HorizScrollCartoonVariation.ScrollValue / HorizScrollCartoonVariation.MaxValue

        FinishWait()


    End Sub

    Private Sub PanelCartoon_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelCartoon.Resize

        HorizScrollBarCartoonColDepth.Left = ControlMargin
        ' Reserves 30 pixels for the left, middle and right margins and halves the rest: a width
        ' of 530 gives two bars 250 wide, at 10 and 270.
        HorizScrollBarCartoonColDepth.Width = CInt((PanelCartoon.ClientRectangle.Width - 30) / 2)

        HorizScrollCartoonVariation.Left = HorizScrollBarCartoonColDepth.Right + ControlMargin
        HorizScrollCartoonVariation.Width = HorizScrollBarCartoonColDepth.Width

    End Sub

    Private Sub PanelSepia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelSepia.Resize

        ' Layout is skipped at 400 pixels wide or less, leaving the previous layout in place.
        ' Above that, three equal sliders share the width minus 40: a width of 640 gives sliders
        ' 200 wide at 10, 220 and 430.
        If PanelSepia.Width > 400 Then

            CtlSliderSepiaTone.Left = ControlMargin
            CtlSliderSepiaTone.Width = CInt((PanelSepia.ClientRectangle.Width - 40) / 3)

            CtlSliderSepiaGrayscale.Left = CtlSliderSepiaTone.Right + ControlMargin
            CtlSliderSepiaGrayscale.Width = CtlSliderSepiaTone.Width

            CtlSliderSepiaBlend.Left = CtlSliderSepiaGrayscale.Right + ControlMargin
            CtlSliderSepiaBlend.Width = CtlSliderSepiaTone.Width


        End If

    End Sub

    Private Sub PanelCanvas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelCanvas.Resize

        ' The same rule as the sepia panel, with two sliders and 30 pixels of margin.
        If PanelCanvas.Width > 400 Then

            CtlSliderCanvasSize.Left = ControlMargin
            CtlSliderCanvasSize.Width = CInt((PanelCanvas.ClientRectangle.Width - 30) / 2)

            CtlSliderCanvasStrength.Left = CtlSliderCanvasSize.Right + ControlMargin
            CtlSliderCanvasStrength.Width = CtlSliderCanvasSize.Width

        End If

    End Sub

    Private Sub TabPage3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Resize

        CtlSliderBrightness.Left = ControlMargin
        ' Brightness and contrast split the page into equal halves, using the same 30-pixel margin
        ' rule as the cartoon panel.
        CtlSliderBrightness.Width = CInt((TabPage3.ClientRectangle.Width - 30) / 2)

        CtlSliderContrast.Left = CtlSliderBrightness.Right + ControlMargin
        CtlSliderContrast.Width = CtlSliderBrightness.Width

    End Sub

    Private Sub TabPage2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Resize

        CtlSliderBorderWidth.Left = CheckBoxBorder.Right + ControlMargin
        ' The three border sliders share the width to the right of the check box, less 40 pixels
        ' of margin. With a page width of 800 and the check box ending at 100, they start at 110
        ' and are each CInt(650 / 3) = 217 wide.
        CtlSliderBorderWidth.Width = CInt((TabPage2.ClientRectangle.Width - CtlSliderBorderWidth.Left - 40) / 3)

        CtlSliderBorderCurve.Left = CtlSliderBorderWidth.Right + ControlMargin
        CtlSliderBorderCurve.Width = CtlSliderBorderWidth.Width

        CtlSliderBorderFade.Left = CtlSliderBorderCurve.Right + ControlMargin
        CtlSliderBorderFade.Width = CtlSliderBorderWidth.Width

    End Sub

    Private Sub CtlSliderSepiaTone_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderSepiaTone.Load

    End Sub

    Private Sub CtlSliderCanvasSize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlSliderCanvasSize.Load

    End Sub

    Private Sub HorizScrollBarCartoonColDepth_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles HorizScrollBarCartoonColDepth.Load

    End Sub

    Private Sub CtlSliderBorderFade_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripPrint.Click

        PrintImage()


    End Sub

    ''' <summary>
    ''' Builds a copy sized for the print dialog's preview. Only after the dialog is confirmed does
    ''' it render a full-size image, with the same 0, 0 arguments used for saving, for the print
    ''' document. The preview bitmap is released before the full-size image replaces it, and
    ''' whichever image frmPrint holds is released at the end, on cancel as well.
    ''' </summary>
    Private Sub PrintImage()

        StartWait()

        frmPrint.InitialiseP(ImageViewer1.GetFullSizeImage(frmPrint.GroupBoxPreview.Width, frmPrint.GroupBoxPreview.Height))

        frmPrint.ShowDialog()

        If frmPrint.Cancelled = False Then

            StartWait()

            StatusBarText = "Image sent to printer"

            frmPrint.PrintImage.DisposeBitmap()

            frmPrint.PrintImage = ImageViewer1.GetFullSizeImage(0, 0)

            Try

                frmPrint.PrintDocument1.Print()

            Catch ex As Exception

                ' A print failure is reported in a message box and the staged message is dropped,
                ' so FinishWait hides the label.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Unable to print")
                StatusBarText = ""

            End Try


        End If

        frmPrint.PrintImage.DisposeBitmap()
        FinishWait()


    End Sub

    Private Sub CtlSliderBorderWidth_ValueSet() Handles CtlSliderBorderWidth.ValueSet

        ' The status text and wait cursor appear only when a border is showing; BorderPerc is set
        ' either way.
        If ImageLoaded Then

            If CheckBoxBorder.Checked Then

                StatusBarText = "Border Changed"
                StartWait()

            End If

        End If

        ImageViewer1.BorderPerc = CtlSliderBorderWidth.Value

        If ImageLoaded Then
            FinishWait()

        End If

    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click

        PrintImage()


    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        OpenImage()

    End Sub

    ''' <summary>
    ''' Runs only when a file name is chosen: it renders the full-size image, passes its bitmap to
    ''' OpenSave.Save, releases it, and shows the saved file's name in the window title.
    ''' </summary>
    Private Sub SaveAs()

        If OpenSave.GetSaveAsFilename Then

            Dim Img As PixelMap

            StatusBarText = "Image Saved"
            StartWait()

            Img = ImageViewer1.GetFullSizeImage(0, 0)

            OpenSave.Save(Img.Bitmap)
            Img.DisposeBitmap()

            Me.Text = "Photo Finesse - " & OpenSave.SaveFileNameOnly

            FinishWait()

        End If

    End Sub

    Private Sub SaveImage()

        ' A blank SaveFileName routes to SaveAs; otherwise the image is written again to the same
        ' name without a dialog, and the title is left as it is.
        If OpenSave.SaveFileName.Trim = "" Then

            SaveAs()

        Else


            Dim Img As PixelMap

            StatusBarText = "Image Saved"
            StartWait()

            Img = ImageViewer1.GetFullSizeImage(0, 0)

            OpenSave.Save(Img.Bitmap)
            Img.DisposeBitmap()

            FinishWait()


        End If

    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        SaveImage()

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click

        SaveAs()

    End Sub

    Private Sub ToolStripSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSave.Click

        SaveImage()

    End Sub

    Private Sub PanelBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelBorder.Click

        ChangeBorder()

    End Sub

    Private Sub TabPage5_Resize(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Runs its body once per form. Once DaysBeforeVersionCheck days have passed since
    ''' installation, it fetches the update text; if that text is not blank, it shows the update
    ''' button and opens the update dialog, with a message that differs for registered copies.
    ''' </summary>
    Private Sub CheckForUpdates()

        If Me.FrmMainLoaded Then
            Exit Sub
        End If

        ' The flag is set before any dialog opens, so a Resize raised in the meantime returns at
        ' once instead of checking again.
        Me.FrmMainLoaded = True

        If DaysSinceInstallation() >= DaysBeforeVersionCheck Then

            Dim UpdateText As String
            UpdateText = GetUpdateText()

            If UpdateText.Trim <> "" Then

                Me.ToolStripUpdate.Visible = True

                frmUpdate.Label1.Text = Replace(frmUpdate.Label1.Text, "APPNAME", "Photo Finesse")

                Dim MsgText As String

                If GetSetting("PhotFin", "rg", "cd", "").ToLower = RegCode.ToLower Then
                    MsgText = "As you have already registered Photo Finesse, all updates will be free and will not" & vbCrLf & _
                              "require a new registration code. The latest version has:" & vbCrLf & vbCrLf & UpdateText
                Else
                    MsgText = "The latest version will provide the following increased functionality:" & vbCrLf & vbCrLf & UpdateText
                End If

                frmUpdate.Label2.Text = MsgText

                ' AdjustSize runs after both labels hold their final text.
                frmUpdate.AdjustSize()
                frmUpdate.ShowDialog()
            End If

        End If

    End Sub


    Private Sub ToolStripUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripUpdate.Click

        ' Reopens the update dialog with the text prepared by CheckForUpdates, which is the only
        ' place this button is made visible.
        frmUpdate.ShowDialog()

    End Sub


End Class
