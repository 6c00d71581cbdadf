Imports System.Drawing.Imaging

''' <summary>
''' Test helper: writes small test photos and reads back pixels of what the program shows or saves.
''' </summary>
Public Module Images

    ''' <summary>A photo with a red left half and a blue right half, and a green square in the
    ''' middle, saved in the given format.</summary>
    Public Function WritePhoto(ByVal name As String, ByVal width As Integer, ByVal height As Integer, Optional ByVal format As ImageFormat = Nothing) As String
        Dim path As String = TempPath(name)
        Using bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.FillRectangle(New SolidBrush(Color.FromArgb(200, 60, 40)), 0, 0, width \ 2, height)
                g.FillRectangle(New SolidBrush(Color.FromArgb(40, 60, 200)), width \ 2, 0, width - width \ 2, height)
                g.FillRectangle(New SolidBrush(Color.FromArgb(40, 180, 60)), width \ 2 - height \ 8, height \ 2 - height \ 8, height \ 4, height \ 4)
            End Using
            bmp.Save(path, If(format, ImageFormat.Png))
        End Using
        Return path
    End Function

    Public Function TempPath(ByVal name As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "pf-tests", name)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        If IO.File.Exists(path) Then IO.File.Delete(path)
        Return path
    End Function

    ''' <summary>The picture the viewer shows now.</summary>
    Public Function Shown(ByVal main As Global.PhotoFinesse.frmMain) As Bitmap
        Return New Bitmap(main.ImageViewer1.PictureBox1.Image)
    End Function

    Public Function Pixel(ByVal bmp As Bitmap, ByVal fx As Double, ByVal fy As Double) As Color
        Return bmp.GetPixel(CInt((bmp.Width - 1) * fx), CInt((bmp.Height - 1) * fy))
    End Function

    ''' <summary>True when the two pictures differ by more than the edge pixels that each redraw
    ''' blends a little further.</summary>
    Public Function Differ(ByVal a As Bitmap, ByVal b As Bitmap) As Boolean
        If a.Size <> b.Size Then Return True
        For x As Integer = 0 To a.Width - 1 Step 2
            For y As Integer = 0 To a.Height - 1 Step 2
                Dim p = a.GetPixel(x, y), q = b.GetPixel(x, y)
                If Math.Abs(CInt(p.R) - q.R) > 8 Or Math.Abs(CInt(p.G) - q.G) > 8 Or Math.Abs(CInt(p.B) - q.B) > 8 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>Opens a photo through the toolbar's Open button and the file dialog.</summary>
    Public Sub OpenPhoto(ByVal main As Global.PhotoFinesse.frmMain, ByVal path As String)
        Ui.AnswerFile(path)
        main.ToolStripOpen.PerformClick()
    End Sub

End Module
