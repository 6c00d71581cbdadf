Imports PhotoFinesse

''' <summary>
''' The rules that the jobs rest on: PixelMap's colour tables and effects, the vignette, and the
''' viewer's border sizing and full-size picture.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Builds an 8 x 8 map by default, filled with one colour, so a per-pixel effect gives the same
    ''' result at any pixel away from the edges; the 32-bit ARGB format keeps alpha for the checks
    ''' that need it.
    ''' </summary>
    Private Shared Function Solid(ByVal c As Color, Optional ByVal width As Integer = 8, Optional ByVal height As Integer = 8) As PixelMap
        Dim bmp As New Bitmap(width, height, Imaging.PixelFormat.Format32bppArgb)
        Using g = Graphics.FromImage(bmp)
            g.Clear(c)
        End Using
        Return New PixelMap(bmp)
    End Function

    ''' <summary>
    ''' Samples the centre pixel using integer division: an 8 x 8 map gives (4, 4), well away from
    ''' any edge.
    ''' </summary>
    Private Shared Function Middle(ByVal map As PixelMap) As Color
        Return map.Bitmap.GetPixel(map.Width \ 2, map.Height \ 2)
    End Function

    <Fact>
    Public Sub ColourTablesScaleBrightnessAndSpreadContrastAroundTheMiddle()
        ' With contrast 0.5 and brightness 0.25, each channel is halved: 200, 100 and 0 become
        ' 100, 50 and 0.
        Dim map = Solid(Color.FromArgb(200, 100, 0))
        map.ApplyColorSettings(0.25, 0.5)
        Assert.Equal(Color.FromArgb(100, 50, 0).ToArgb, Middle(map).ToArgb)
        map = Solid(Color.FromArgb(200, 100, 0))
        ' Brightness 0.75 moves each channel halfway to 255 and rounds: 200 gives 227.5, so 228,
        ' and 0 gives 127.5, so 128.
        map.ApplyColorSettings(0.75, 0.5)
        Assert.Equal(Color.FromArgb(228, 178, 128).ToArgb, Middle(map).ToArgb)
        map = Solid(Color.FromArgb(200, 100, 0))
        ' Contrast 0.75 pushes channels away from the middle: 200 rises to 228, 100 falls to 50,
        ' and 0 cannot go lower.
        map.ApplyColorSettings(0.5, 0.75)
        Assert.Equal(Color.FromArgb(228, 50, 0).ToArgb, Middle(map).ToArgb)
        map = Solid(Color.FromArgb(200, 100, 0))
        ' Contrast 0 flattens every channel to 128, whatever its starting value.
        map.ApplyColorSettings(0.5, 0)
        Assert.Equal(Color.FromArgb(128, 128, 128).ToArgb, Middle(map).ToArgb)
        map = Solid(Color.FromArgb(200, 100, 0))
        ' Both settings at 0.5 are the neutral point and must return the colour unchanged.
        map.ApplyColorSettings(0.5, 0.5)
        Assert.Equal(Color.FromArgb(200, 100, 0).ToArgb, Middle(map).ToArgb)
    End Sub

    <Fact>
    Public Sub SepiaTonesByBrightnessAndBlendsByStrength()
        Dim tone = Color.FromArgb(150, 100, 50)
        Dim full = Solid(Color.FromArgb(100, 100, 100))
        ' At full strength, a mid grey of 100 with neutral settings becomes exactly the tone.
        full.Sepia(tone, 0.5, 0.5, 1)
        Assert.Equal(Color.FromArgb(150, 100, 50).ToArgb, Middle(full).ToArgb)
        Dim half = Solid(Color.FromArgb(100, 100, 100))
        ' Half strength lands midway between the grey and the tone: 100 and 150 give 125, and 100
        ' and 50 give 75.
        half.Sepia(tone, 0.5, 0.5, 0.5)
        Assert.Equal(Color.FromArgb(125, 100, 75).ToArgb, Middle(half).ToArgb)
        Dim white = Solid(Color.White)
        ' White stays white even at full strength, so the tone follows the pixel's brightness
        ' rather than replacing it.
        white.Sepia(tone, 0.5, 0.5, 1)
        Assert.Equal(Color.White.ToArgb, Middle(white).ToArgb)
    End Sub

    <Fact>
    Public Sub CartoonSnapsEachPixelToTheLevelBelowItsSum()
        Dim map = Solid(Color.FromArgb(100, 120, 140))
        ' Five levels with neutral settings scale each channel of this colour by the same factor,
        ' 0.64: 100, 120 and 140 give 64, 76.8 and 89.6, which round to 64, 77 and 90, keeping the
        ' hue.
        map.Cartoon(5, 0.5, 0.5, 0.5)
        Assert.Equal(Color.FromArgb(64, 77, 90).ToArgb, Middle(map).ToArgb)
        Dim bright = Solid(Color.FromArgb(250, 240, 230))
        ' A bright pixel snaps up to full white.
        bright.Cartoon(5, 0.5, 0.5, 0.5)
        Assert.Equal(Color.White.ToArgb, Middle(bright).ToArgb)
        Dim dark = Solid(Color.FromArgb(20, 20, 20))
        ' A dark pixel snaps down to black.
        dark.Cartoon(5, 0.5, 0.5, 0.5)
        Assert.Equal(Color.FromArgb(0, 0, 0).ToArgb, Middle(dark).ToArgb)
    End Sub

    <Fact>
    Public Sub CanvasDarkensByStrength()
        Dim none = Solid(Color.White, 40, 30)
        ' Strength 0, the second argument, must leave the white picture untouched.
        none.Canvas(0.5, 0, 0.5, 0.5, 1)
        Assert.Equal(Color.White.ToArgb, Middle(none).ToArgb)
        Dim full = Solid(Color.White, 40, 30)
        ' The same call at strength 1 must darken the centre to a red of about 153.
        full.Canvas(0.5, 1, 0.5, 0.5, 1)
        ' The grey texture (128) gives an overlay alpha of (1 - 128/255) * 0.8 * 255, about 102.
        Assert.InRange(CInt(Middle(full).R), 150, 156)
    End Sub

    <Fact>
    Public Sub BorderPicturesAreCutToTheTargetShapeByAlignment()
        Dim source = Solid(Color.Red, 100, 100)
        Using g = Graphics.FromImage(source.Bitmap)
            g.FillRectangle(Brushes.Blue, 0, 0, 100, 20)
        End Using
        ' The 40 x 20 target is twice as wide as it is high, so it takes a band of the square
        ' source; aligned to the top, its row 2 falls in the blue strip, and aligned to the
        ' bottom, it falls in the red.
        Assert.Equal(Color.Blue.ToArgb, source.GetBorderImage(40, 20, "TL").Bitmap.GetPixel(20, 2).ToArgb)
        Assert.Equal(Color.Red.ToArgb, source.GetBorderImage(40, 20, "BL").Bitmap.GetPixel(20, 2).ToArgb)
        ' STRETCH keeps the whole source squashed, so the blue top fifth covers rows 0 to 3 and
        ' row 15 is red.
        Dim stretched = source.GetBorderImage(40, 20, "STRETCH")
        Assert.Equal(Color.Blue.ToArgb, stretched.Bitmap.GetPixel(20, 1).ToArgb)
        Assert.Equal(Color.Red.ToArgb, stretched.Bitmap.GetPixel(20, 15).ToArgb)
    End Sub

    <Fact>
    Public Sub VignetteCoversTheEdgesAndRoundsTheCornersOnly()
        ' The vignette carries the watermark; a clear one stands in here, and the program makes
        ' its own again when the main form loads.
        WatermarkImage = New PixelMap(New Bitmap(10, 10))
        Try
            ' A 200 x 120 vignette in blue, with curve 0.6 and thickness 0.3.
            Dim v As New clsVignette With {.VignetteWidth = 200, .VignetteHeight = 120, .Curve = 0.6, .Thickness = 0.3, .VignetteColor = Color.Blue}
            Dim img = v.VignetteImage.Bitmap
            ' The middle of the top edge and the middle of the left edge must be fully opaque.
            Assert.Equal(255, CInt(img.GetPixel(100, 0).A))
            Assert.Equal(255, CInt(img.GetPixel(0, 60).A))
            ' Points 8 pixels in from each corner must be opaque too, which shows that the
            ' rounding fills the corners.
            For Each corner In {New Point(8, 8), New Point(191, 8), New Point(8, 111), New Point(191, 111)}
                Assert.Equal(255, CInt(img.GetPixel(corner.X, corner.Y).A))
            Next
            ' The centre must stay fully transparent.
            Assert.Equal(0, CInt(img.GetPixel(100, 60).A))
        Finally
            ' Cleared even when an assertion fails, so no other test sees the clear watermark.
            WatermarkImage = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub BorderTakesItsShareOfTheFrameAndTheFullSizePictureKeepsTheMaster()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("full.png", 300, 200))
                   Dim viewer = main.ImageViewer1
                   ' Without a border, zero limits give the master at its own 300 x 200 size.
                   Dim plain = viewer.GetFullSizeImage(0, 0)
                   Assert.Equal(New Size(300, 200), plain.Bitmap.Size)
                   main.CheckBoxBorder.Checked = True
                   Ui.Slide(main.CtlSliderBorderWidth, 0.5)
                   ' Half the slider gives 0.2: the border on each side, y, makes the picture
                   ' 80 percent of (width + y) x (height + y).
                   Dim w = viewer.PictureBox1.Width, h = viewer.PictureBox1.Height
                   Dim y = (viewer.OverallImageWidth - w) / 2
                   ' The border must be the same on both axes, to whole pixels.
                   Assert.Equal(y, (viewer.OverallImageHeight - h) / 2, 0)
                   Assert.InRange(w * h / ((w + y) * (h + y)), 0.78, 0.82)
                   Dim framed = viewer.GetFullSizeImage(0, 0)
                   ' The framed picture keeps the frame's shape to one decimal place, and it is
                   ' wider than the master because the border is added around it.
                   Assert.Equal(viewer.OverallImageWidth / viewer.OverallImageHeight, framed.Width / framed.Height, 1)
                   Assert.True(framed.Width > 300)
                   ' With a 120 x 120 limit, the picture is scaled below the master's width but
                   ' not below the limit on either side.
                   Dim preview = viewer.GetFullSizeImage(120, 120)
                   Assert.True(preview.Width >= 120 And preview.Height >= 120 And preview.Width < 300)
               End Sub)
    End Sub

End Class
