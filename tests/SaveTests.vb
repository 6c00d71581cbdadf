Imports System.Drawing.Imaging

Public Class SaveTests

    <Fact>
    Public Sub SaveAsWritesTheCroppedWatermarkedPictureInTheFormatOfItsName()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Images.OpenPhoto(main, Images.WritePhoto("save.png", 300, 200))
                   ' Ratio entry 1 crops the 300 x 200 photo to the 200 x 200 square that the size
                   ' checks expect.
                   main.ComboBoxRatio.SelectedIndex = 1
                   For Each kind In {ImageFormat.Png, ImageFormat.Gif, ImageFormat.Jpeg}
                       Dim target = Images.TempPath("saved." & If(kind Is ImageFormat.Jpeg, "jpeg", kind.ToString.ToLower))
                       ' The answer is queued before the click, because the save dialog is modal
                       ' and the click returns only after the polling timer has answered it.
                       Ui.AnswerFile(target)
                       main.SaveAsToolStripMenuItem.PerformClick()
                       ' The title takes the saved file's name.
                       Assert.Equal("Photo Finesse - " & IO.Path.GetFileName(target), main.Text)
                       Using saved As Image = Image.FromFile(target)
                           ' The written format must follow the extension of the chosen name.
                           Assert.Equal(kind.Guid, saved.RawFormat.Guid)
                           Assert.Equal(200, saved.Width)
                           Assert.Equal(200, saved.Height)
                           ' The white watermark lightens the middle; the sides keep the photo.
                           Dim bmp As New Bitmap(saved)
                           Assert.True(Images.Pixel(bmp, 0.5, 0.5).R > 100 And Images.Pixel(bmp, 0.5, 0.5).B > 100, Images.Pixel(bmp, 0.5, 0.5).ToString)
                           ' Near the corner, red must stay high and blue low, so the watermark's
                           ' lightening does not reach there.
                           Assert.True(Images.Pixel(bmp, 0.05, 0.05).R > 150 And Images.Pixel(bmp, 0.05, 0.05).B < 100, Images.Pixel(bmp, 0.05, 0.05).ToString)
                       End Using
                   Next
                   ' Save writes again to the name last chosen, now with the grey of the effect.
                   main.ComboBoxEffect.SelectedItem = "Sepia"
                   ' Sepia with the grey slider at 0 must leave a side pixel nearly neutral; the
                   ' tolerance of 16 allows for JPEG loss.
                   Ui.Slide(main.CtlSliderSepiaGrayscale, 0)
                   Dim last = Images.TempPath("saved.jpeg")
                   ' No file answer is queued, so Save must write straight to the last name chosen
                   ' in the loop; a dialog here would go unanswered and the run would time out.
                   main.ToolStripSave.PerformClick()
                   Using saved As New Bitmap(last)
                       Dim side = Images.Pixel(saved, 0.05, 0.05)
                       Assert.True(Math.Abs(CInt(side.R) - side.B) < 16, side.ToString)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingOverTheOriginalAsksFirstAndNoAsksForAnotherName()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   Dim original = Images.WritePhoto("original.png", 300, 200)
                   ' Keeps the file's bytes from before any save, to tell afterwards whether it
                   ' was replaced.
                   Dim untouched = IO.File.ReadAllBytes(original)
                   Images.OpenPhoto(main, original)
                   Dim other = Images.TempPath("other.png")
                   ' No comes first, so the original is still intact when Yes replaces it.
                   For Each reply In {"No", "Yes"}
                       ' Answers are queued in the order the dialogs appear: the file dialog,
                       ' Mono's replace prompt, the program's own question and, after No, a second
                       ' file dialog.
                       Ui.AnswerFile(original)
                       ' Mono's own dialog asks first whether to replace any file that exists.
                       Ui.AnswerMessage("OK")
                       Ui.AnswerMessage(reply, Sub(text) Assert.Contains("overwrite the original", text))
                       If reply = "No" Then Ui.AnswerFile(other)
                       main.SaveAsToolStripMenuItem.PerformClick()
                       ' No keeps the original and writes the other name; Yes replaces it.
                       Assert.Equal(reply = "Yes", Not IO.File.ReadAllBytes(original).SequenceEqual(untouched))
                   Next
                   ' The No round must have written the other name.
                   Assert.True(IO.File.Exists(other))
                   ' After Yes, the title shows the original's name.
                   Assert.Equal("Photo Finesse - original.png", main.Text)
               End Sub)
    End Sub

End Class
