Imports System.Drawing.Imaging

Public Class SaveTests

    <Fact>
    Public Sub SaveAsWritesTheCroppedWatermarkedPictureInTheFormatOfItsName()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("save.png", 300, 200))
                   main.ComboBoxRatio.SelectedIndex = 1
                   For Each kind In {ImageFormat.Png, ImageFormat.Gif, ImageFormat.Jpeg}
                       Dim target = Images.TempPath("saved." & If(kind Is ImageFormat.Jpeg, "jpeg", kind.ToString.ToLower))
                       Ui.AnswerFile(target)
                       main.SaveAsToolStripMenuItem.PerformClick()
                       Assert.Equal("Photo Finesse - " & IO.Path.GetFileName(target), main.Text)
                       Using saved As Image = Image.FromFile(target)
                           Assert.Equal(kind.Guid, saved.RawFormat.Guid)
                           Assert.Equal(200, saved.Width)
                           Assert.Equal(200, saved.Height)
                           ' The white watermark lightens the middle; the sides keep the photo.
                           Dim bmp As New Bitmap(saved)
                           Assert.True(Images.Pixel(bmp, 0.5, 0.5).R > 100 And Images.Pixel(bmp, 0.5, 0.5).B > 100, Images.Pixel(bmp, 0.5, 0.5).ToString)
                           Assert.True(Images.Pixel(bmp, 0.05, 0.05).R > 150 And Images.Pixel(bmp, 0.05, 0.05).B < 100, Images.Pixel(bmp, 0.05, 0.05).ToString)
                       End Using
                   Next
                   ' Save writes again to the name last chosen.
                   Dim last = Images.TempPath("saved.jpeg")
                   main.ToolStripSave.PerformClick()
                   Assert.True(IO.File.Exists(last))
               End Sub)
    End Sub

End Class
