''' <summary>
''' Drives the Crop/Zoom controls of the main window on a 300 by 200 test photo and checks what the
''' viewer shows. The first test raises the zoom slider to its end, checks that the zoom hint turns
''' on, and drags the enlarged picture with raised mouse events. The second steps through the size
''' ratio list and measures the framed width and height. The third resizes, maximises and restores
''' the window and checks the layout and the redraw. Each test runs inside Ui.Run and opens its own
''' main window.
''' </summary>
Public Class CropZoomTests

    <Fact>
    Public Sub ZoomEnlargesAndTheEnlargedPictureDragsWithHandAndHint()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("zoom.png", 300, 200))
                   ' At the photo's own size, both the zoom label and the zoom info panel start
                   ' disabled.
                   Assert.False(main.Label1.Enabled Or main.PanelZoomInfo.Enabled)
                   Ui.Slide(main.CtlSliderZoom, 1)
                   Assert.True(main.Label1.Enabled And main.PanelZoomInfo.Enabled)
                   Dim zoomed = Images.Shown(main)
                   ' At four times, the view holds the green square at its middle.
                   Assert.True(Images.Pixel(zoomed, 0.5, 0.5).G > 150)
                   Dim box = main.ImageViewer1.PictureBox1
                   ' A left-button press at x 200, a move to 500 and a release there drag the
                   ' picture 300 pixels to the right.
                   Ui.Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 200, 100, 0))
                   Ui.Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 500, 100, 0))
                   Ui.Raise(box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 500, 100, 0))
                   Dim dragged = Images.Shown(main)
                   Assert.True(Images.Differ(zoomed, dragged))
                   ' Dragged right, the view shows the red left half.
                   Assert.True(Images.Pixel(dragged, 0.5, 0.5).R > 150)
               End Sub)
    End Sub

    <Fact>
    Public Sub SizeRatioChoicesCropTheView()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("crop.png", 300, 200))
                   Dim viewer = main.ImageViewer1
                   ' Index 1 gives a square frame, index 2 an upright 2:3 frame, and index 0 the
                   ' photo's own 300:200 = 1.5; the precision of 1 compares to one decimal place,
                   ' so 0.667 matches 2/3.
                   main.ComboBoxRatio.SelectedIndex = 1
                   Assert.Equal(viewer.OverallImageWidth, viewer.OverallImageHeight)
                   Assert.True(main.Label1.Enabled)
                   main.ComboBoxRatio.SelectedIndex = 2
                   Assert.Equal(2 / 3, viewer.OverallImageWidth / viewer.OverallImageHeight, 1)
                   main.ComboBoxRatio.SelectedIndex = 0
                   Assert.Equal(1.5, viewer.OverallImageWidth / viewer.OverallImageHeight, 1)
                   ' Back at the photo's own ratio, the zoom label is disabled again.
                   Assert.False(main.Label1.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub ResizingAndMaximisingLayTheWindowOutAgainAndRedrawThePicture()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("resize.png", 300, 200))
                   Dim small = Images.Shown(main).Width
                   ' ResizeBegin and ResizeEnd are raised by hand around the size change, because
                   ' setting Size in code does not raise them.
                   Ui.Raise(main, "OnResizeBegin", EventArgs.Empty)
                   main.Size = New Size(main.Width + 200, main.Height + 100)
                   ' Mid-resize the picture box is in StretchImage mode; after ResizeEnd it is
                   ' back in Normal mode with a wider redrawn picture.
                   Assert.Equal(PictureBoxSizeMode.StretchImage, main.ImageViewer1.PictureBox1.SizeMode)
                   Ui.Raise(main, "OnResizeEnd", EventArgs.Empty)
                   ' After the resize, the viewer spans the client width with equal margins and
                   ' ends 10 pixels above the tab control.
                   Assert.Equal(main.ClientRectangle.Width - 2 * main.ImageViewer1.Left, main.ImageViewer1.Width)
                   Assert.Equal(main.TabControl1.Top - 10, main.ImageViewer1.Bottom)
                   Assert.Equal(PictureBoxSizeMode.Normal, main.ImageViewer1.PictureBox1.SizeMode)
                   Assert.True(Images.Shown(main).Width > small)
                   ' Maximising and restoring raise no ResizeBegin or ResizeEnd; TimerResize redraws.
                   For Each state In {FormWindowState.Maximized, FormWindowState.Normal}
                       Dim before = Images.Shown(main).Width
                       main.WindowState = state
                       ' The redraw happens later, so this waits until the new state holds,
                       ' TimerResize has stopped and the shown width has changed.
                       Ui.WaitFor(Function() main.WindowState = state AndAlso Not main.TimerResize.Enabled AndAlso Images.Shown(main).Width <> before)
                       Assert.Equal(main.ClientRectangle.Width - 2 * main.ImageViewer1.Left, main.ImageViewer1.Width)
                       Assert.Equal(PictureBoxSizeMode.Normal, main.ImageViewer1.PictureBox1.SizeMode)
                   Next
               End Sub)
    End Sub

End Class
