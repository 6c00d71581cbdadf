Imports System.Drawing.Imaging

Public Class BorderTests

    ''' <summary>
    ''' Opens a 300 by 200 test photo and turns the border on, the common starting point of the
    ''' border tests.
    ''' </summary>
    Private Shared Function OpenWithBorder() As Global.PhotoFinesse.frmMain
        Dim main = Ui.OpenMain()
        Images.OpenPhoto(main, Images.WritePhoto("border.png", 300, 200))
        main.CheckBoxBorder.Checked = True
        Return main
    End Function

    ''' <summary>Chooses a border in the Change dialog: a list picture by its alignment, or a
    ''' custom picture from a file; then confirms it, or cancels.</summary>
    Private Shared Sub ChooseBorder(ByVal main As Global.PhotoFinesse.frmMain, ByVal choose As Action(Of Global.PhotoFinesse.frmBorder), Optional ByVal cancel As Boolean = False)
        ' The reply to the border dialog is set up before the link click that opens it: it runs
        ' the choice, then presses Cancel or OK.
        Ui.Answer(Of Global.PhotoFinesse.frmBorder)(Sub(f)
                                                        choose(f)
                                                        If cancel Then f.cmdCancel.PerformClick() Else f.cmdOK.PerformClick()
                                                    End Sub)
        ' Raising the Change link's click is what brings up the border dialog answered above.
        Ui.Raise(main.LinkBorder, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(main.LinkBorder.Links(0)))
    End Sub

    Private Shared Sub ListPicture(ByVal f As Global.PhotoFinesse.frmBorder, ByVal align As String)
        f.RadioButtonImage.Checked = True
        ' Takes the first item whose image key starts with the alignment and an underscore, so
        ' "MC" matches a key beginning "MC_"; First throws if nothing matches, which fails the
        ' test.
        f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.ImageKey.StartsWith(align & "_")).Selected = True
    End Sub

    ''' <summary>
    ''' Captures the viewer panel as it is drawn and reads the pixel at (4, 4), near the top-left
    ''' corner where the border band lies.
    ''' </summary>
    Private Shared Function BorderCorner(ByVal main As Global.PhotoFinesse.frmMain) As Color
        Using shot As New Bitmap(main.ImageViewer1.Panel1.Width, main.ImageViewer1.Panel1.Height)
            main.ImageViewer1.Panel1.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
            Return shot.GetPixel(4, 4)
        End Using
    End Function

    <Fact>
    Public Sub PlainAlignedTiledAndCustomPicturesEachBecomeTheBorder()
        Ui.Run(Sub()
                   Dim main = OpenWithBorder()
                   ChooseBorder(main, Sub(f)
                                          ' A press on the list's empty space picks Image with no picture, so OK is off.
                                          Ui.Raise(f.ListView1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                                          Assert.False(f.cmdOK.Enabled)
                                          ' The color dialog's color is preset and its OK answer
                                          ' is queued before the color button opens it.
                                          f.CtlColorPicker1.ColorDialog1.Color = Color.FromArgb(0, 255, 0)
                                          Ui.Answer(Of Form)(Sub(d) Ui.Click(d, "OK"))
                                          f.CtlColorPicker1.cmdColor.PerformClick()
                                      End Sub)
                   ' A plain color shows both as the border panel's back color and at the drawn
                   ' corner.
                   Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, main.PanelBorder.BackColor.ToArgb)
                   Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, BorderCorner(main).ToArgb)

                   ChooseBorder(main, Sub(f) ListPicture(f, "MC"))
                   ' A list picture becomes the panel's background image, and the corner takes
                   ' that picture's own color.
                   Assert.NotNull(main.PanelBorder.BackgroundImage)
                   Assert.Equal(Color.FromArgb(200, 40, 40).ToArgb, BorderCorner(main).ToArgb)

                   ChooseBorder(main, Sub(f) ListPicture(f, "TILE"))
                   ' TILE replaces MC, so the corner changes to the tiled picture's color.
                   Assert.Equal(Color.FromArgb(40, 40, 200).ToArgb, BorderCorner(main).ToArgb)

                   ' A solid yellow 120 by 90 file serves as the custom picture; TempPath removes
                   ' any earlier file of that name first.
                   Dim custom = Images.TempPath("custom.png")
                   Using yellow As New Bitmap(120, 90)
                       Graphics.FromImage(yellow).Clear(Color.FromArgb(250, 220, 0))
                       yellow.Save(custom, ImageFormat.Png)
                   End Using
                   ChooseBorder(main, Sub(f)
                                          ' The file dialog is answered with the custom path
                                          ' before Open is pressed.
                                          Ui.AnswerFile(custom)
                                          f.cmdOpen.PerformClick()
                                      End Sub)
                   ' The custom picture is one color, so whatever part of it reaches the corner
                   ' shows that yellow.
                   Assert.Equal(Color.FromArgb(250, 220, 0).ToArgb, BorderCorner(main).ToArgb)
                   Assert.NotNull(main.PanelBorder.BackgroundImage)
               End Sub)
    End Sub

    <Fact>
    Public Sub ASizeRatioChoiceKeepsTheBorderInsideTheFrame()
        Ui.Run(Sub()
                   Dim main = OpenWithBorder()
                   main.ComboBoxRatio.SelectedIndex = 1
                   Dim viewer = main.ImageViewer1
                   ' side is half the gap between the framed width and the picture width, so it is
                   ' the border's width on one side.
                   Dim side = (viewer.OverallImageWidth - viewer.PictureBox1.Width) / 2
                   Assert.True(side > 0)
                   ' Equal gaps across and down, with the picture's left edge at that gap, show
                   ' the border is equally wide on every side.
                   Assert.Equal(side, (viewer.OverallImageHeight - viewer.PictureBox1.Height) / 2)
                   Assert.Equal(side, viewer.PictureBox1.Left)
                   ' With no border chosen yet, the corner pixel is white.
                   Assert.Equal(Color.White.ToArgb, BorderCorner(main).ToArgb)
               End Sub)
    End Sub

    <Fact>
    Public Sub SlidersChangeTheBorderCancelKeepsItAndSavingCarriesIt()
        Ui.Run(Sub()
                   Dim main = OpenWithBorder()
                   ChooseBorder(main, Sub(f) ListPicture(f, "TILE"))
                   Dim viewer = main.ImageViewer1
                   ' framed is the width the border adds on both sides together, measured before
                   ' the width slider moves.
                   Dim framed = viewer.OverallImageWidth - viewer.PictureBox1.Width
                   Ui.Slide(main.CtlSliderBorderWidth, 0.8)
                   ' Moving the width slider to 0.8 must widen that total.
                   Assert.True(viewer.OverallImageWidth - viewer.PictureBox1.Width > framed)

                   ' Fade and curve are moved together and judged only as a pair against the
                   ' picture before them.
                   Dim before = Images.Shown(main)
                   Ui.Slide(main.CtlSliderBorderFade, 0.6)
                   Ui.Slide(main.CtlSliderBorderCurve, 0.6)
                   Dim after = Images.Shown(main)
                   Assert.True(Images.Differ(before, after))
                   ' So little curve that the corner has no depth still draws.
                   Ui.Slide(main.CtlSliderBorderCurve, 0.001)
                   Assert.True(Images.Differ(after, Images.Shown(main)))

                   ' Cancel after picking MC must leave the TILE border, which is checked by its
                   ' corner color.
                   ChooseBorder(main, Sub(f) ListPicture(f, "MC"), cancel:=True)
                   Assert.Equal(Color.FromArgb(40, 40, 200).ToArgb, BorderCorner(main).ToArgb)

                   Dim saved = Images.TempPath("bordered.png")
                   ' The save dialog's path is queued before Save As is clicked.
                   Ui.AnswerFile(saved)
                   main.SaveAsToolStripMenuItem.PerformClick()
                   Using result As New Bitmap(saved)
                       ' The saved file carries the border: its corner has TILE's color, and it is
                       ' wider than the 300-pixel photo.
                       Assert.Equal(Color.FromArgb(40, 40, 200).ToArgb, result.GetPixel(3, 3).ToArgb)
                       Assert.True(result.Width > 300)
                   End Using
               End Sub)
    End Sub

End Class
