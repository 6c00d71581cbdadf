''' <summary>
''' Opens a 300 by 200 test photo and drives the effect and brightness/contrast controls, comparing
''' the viewer's picture before and after each change. Levels counts distinct color sums in the
''' outer parts of the picture to tell a posterized picture from the plain one. Images.Differ and
''' Images.Pixel judge the other changes. Each test changes a control, checks that the picture moves
''' the expected way, then returns the control to a neutral value and checks that the plain picture
''' comes back.
''' </summary>
Public Class EffectsTests

    Private Shared Function OpenPhoto() As Global.PhotoFinesse.frmMain
        Dim main = Ui.OpenMain()
        Images.OpenPhoto(main, Images.WritePhoto("effects.png", 300, 200))
        Return main
    End Function

    ''' <summary>
    ''' Samples every third pixel each way and counts distinct R+G+B totals. Colors with equal
    ''' totals merge, so the count can only understate how many colors there are.
    ''' </summary>
    Private Shared Function Levels(ByVal bmp As Bitmap) As Integer
        Dim sums As New HashSet(Of Integer)
        ' The watermark in the middle blends in levels of its own, so only the sides are counted.
        For x As Integer = 0 To bmp.Width - 1 Step 3
            ' On a 300-wide picture the limits are 300 \ 4 = 75 and 900 \ 4 = 225, so the sampled
            ' x values from 78 to 222 are skipped.
            If x > bmp.Width \ 4 And x < bmp.Width * 3 \ 4 Then Continue For
            For y As Integer = 0 To bmp.Height - 1 Step 3
                Dim c = bmp.GetPixel(x, y)
                ' CInt on R first makes the sum an Integer, so three channels can total up to 765
                ' without overflowing a Byte.
                sums.Add(CInt(c.R) + c.G + c.B)
            Next
        Next
        Return sums.Count
    End Function

    <Fact>
    Public Sub CartoonPosterizesAtOnceFollowsItsBarsAndNoneRestores()
        Ui.Run(Sub()
                   Dim main = OpenPhoto()
                   Dim plain = Images.Shown(main)
                   main.ComboBoxEffect.SelectedItem = "Cartoon"
                   ' Choosing Cartoon applies at once with a color depth of 4, after which the
                   ' sides hold at most 5 distinct totals.
                   Assert.Equal(4, main.ImageViewer1.CartoonColorDepth)
                   Dim cartoon = Images.Shown(main)
                   Assert.True(Images.Differ(plain, cartoon))
                   Assert.True(Levels(cartoon) <= 5)

                   ' ScrollValue is set directly, and the viewer takes up the new depth later, so
                   ' the test waits for it.
                   main.HorizScrollBarCartoonColDepth.ScrollValue = 8
                   Ui.WaitFor(Function() main.ImageViewer1.CartoonColorDepth = 8)
                   Dim deeper = Images.Shown(main)
                   Assert.True(Images.Differ(cartoon, deeper))
                   main.HorizScrollCartoonVariation.ScrollValue = 10
                   ' A variation scroll value of 10 ends up as 0.5 in the viewer.
                   Ui.WaitFor(Function() main.ImageViewer1.CartoonVariation = 0.5)
                   Assert.True(Images.Differ(deeper, Images.Shown(main)))

                   main.ComboBoxEffect.SelectedItem = "None"
                   ' None brings back the plain picture, within Differ's tolerance.
                   Assert.False(Images.Differ(plain, Images.Shown(main)))
               End Sub)
    End Sub

    <Fact>
    Public Sub SepiaAndCanvasFollowTheirSliders()
        Ui.Run(Sub()
                   Dim main = OpenPhoto()
                   Dim plain = Images.Shown(main)
                   main.ComboBoxEffect.SelectedItem = "Sepia"
                   Dim sepia = Images.Shown(main)
                   Dim red = Images.Pixel(sepia, 0.1, 0.1), blue = Images.Pixel(sepia, 0.9, 0.1)
                   ' Sepia leaves both the red corner and the blue corner with R ≥ G ≥ B.
                   Assert.True(red.R >= red.G And red.G >= red.B And blue.R >= blue.G And blue.G >= blue.B)
                   Ui.Slide(main.CtlSliderSepiaBlend, 0)
                   ' A blend of 0 shows the plain picture; a grayscale of 0 then turns the red
                   ' corner to a neutral gray.
                   Assert.False(Images.Differ(plain, Images.Shown(main)))
                   Ui.Slide(main.CtlSliderSepiaBlend, 1)
                   Ui.Slide(main.CtlSliderSepiaGrayscale, 0)
                   Dim gray = Images.Pixel(Images.Shown(main), 0.1, 0.1)
                   Assert.True(gray.R = gray.G And gray.G = gray.B)
                   Ui.Slide(main.CtlSliderSepiaGrayscale, 1)
                   Ui.Drag(main.CtlSliderSepiaTone, 40)
                   ' Dragging the tone slider 40 pixels sets a color that both the grayscale
                   ' slider's end color and the viewer's sepia color follow.
                   Assert.Equal(main.CtlSliderSepiaTone.Color, main.CtlSliderSepiaGrayscale.ColorTo)
                   Assert.Equal(main.CtlSliderSepiaTone.Color, main.ImageViewer1.SepiaColor)

                   main.ComboBoxEffect.SelectedItem = "Canvas"
                   Dim canvas = Images.Pixel(Images.Shown(main), 0.1, 0.1)
                   ' Canvas lowers the red channel at the top-left corner, and a strength of 0
                   ' brings back the plain picture.
                   Assert.True(canvas.R < Images.Pixel(plain, 0.1, 0.1).R)
                   Ui.Slide(main.CtlSliderCanvasStrength, 0)
                   Assert.False(Images.Differ(plain, Images.Shown(main)))
               End Sub)
    End Sub

    <Fact>
    Public Sub BrightnessAndContrastChangeThePictureAndHalfLeavesIt()
        Ui.Run(Sub()
                   Dim main = OpenPhoto()
                   Dim plain = Images.Shown(main)
                   Ui.Slide(main.CtlSliderBrightness, 0.75)
                   ' Brightness above the middle raises green at the red corner, which starts at
                   ' (200, 60, 40).
                   Assert.True(Images.Pixel(Images.Shown(main), 0.1, 0.1).G > Images.Pixel(plain, 0.1, 0.1).G)
                   Ui.Slide(main.CtlSliderBrightness, 0.5)
                   Ui.Slide(main.CtlSliderContrast, 0.75)
                   Dim contrast = Images.Pixel(Images.Shown(main), 0.1, 0.1)
                   ' Contrast above the middle spreads that corner's channels apart, so red rises
                   ' past 200 and green falls below 60.
                   Assert.True(contrast.R > 200 And contrast.G < 60)
                   Ui.Slide(main.CtlSliderContrast, 0.5)
                   ' Dragged back to within a pixel of the middle, the thumb snaps to it, and so does the value.
                   Ui.Drag(main.CtlSliderContrast, 40)
                   Ui.Drag(main.CtlSliderContrast, -39)
                   Assert.Equal(0.5, main.CtlSliderContrast.Value)
                   Assert.False(Images.Differ(plain, Images.Shown(main)))
               End Sub)
    End Sub

End Class
