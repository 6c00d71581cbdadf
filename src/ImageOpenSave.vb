''' <summary>
''' Holds one editable image together with the file dialogs and paths used to load and store it.
''' OpenFile lets the user pick a file, reads it fully into memory, decodes it and copies it into
''' Image as a 32bpp ARGB bitmap. GetSaveAsFilename asks for a target path and records it in
''' SaveFileName. Save flattens a supplied bitmap to 24bpp RGB and writes it there in a format
''' chosen from the name's ending. GetSaveAsFilename builds paths from OpenFileName, so it expects a
''' successful OpenFile first, and Save returns False until a target is chosen. The class only ever
''' clears HasChanged.
''' </summary>
Public Class ImageOpenSave

    ''' <summary>
    ''' Replaced on each successful open, with the previous bitmap disposed first.
    ''' </summary>
    Public Image As System.Drawing.Bitmap
    Public HasChanged As Boolean

    ''' <summary>
    ''' Starts empty, so the first open dialog keeps the Documents folder set in New; later opens
    ''' start in the last opened file's folder.
    ''' </summary>
    Private OpenFileName As String = ""
    ''' <summary>
    ''' Empty means no target is chosen yet; OpenFile clears it so a newly opened image never writes
    ''' over the previous target.
    ''' </summary>
    Public SaveFileName As String
    Private OpenFileDialog As OpenFileDialog
    Private SaveFileDialog As SaveFileDialog

    Public OpenFileNameOnly As String
    Public SaveFileNameOnly As String

    Public Function OpenFile() As Boolean
        ' BytesRead starts at 1024 so the first Read asks for the whole buffer.
        Dim Data(1023) As Byte
        Dim BytesRead As Integer = 1024
        Dim FS As System.IO.FileStream
        Dim MS As System.IO.MemoryStream
        Dim QuickImage As Bitmap
        Dim Region As System.Drawing.Rectangle
        Dim QuickGraphics As Graphics
        Dim FileInfo As System.IO.FileInfo
        If OpenFileName <> "" Then
            FileInfo = New System.IO.FileInfo(OpenFileName)
            OpenFileDialog.InitialDirectory = FileInfo.Directory.FullName
        End If
        OpenFileDialog.FileName = ""
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            OpenFileName = OpenFileDialog.FileName
            FileInfo = New System.IO.FileInfo(OpenFileName)
            OpenFileNameOnly = FileInfo.Name
            FS = New System.IO.FileStream(OpenFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            If FS.CanSeek = True Then
                ' When the file length is known, the memory stream is presized to it; otherwise it
                ' grows as chunks arrive.
                MS = New System.IO.MemoryStream(CType(FS.Length, Integer))
            Else
                MS = New System.IO.MemoryStream
            End If
            Do
                BytesRead = FS.Read(Data, 0, BytesRead)
                ' Read returns 0 only at end of file, which ends the copy.
                If BytesRead = 0 Then Exit Do
                MS.Write(Data, 0, BytesRead)
            Loop
            ' Decoding reads from the stream's position, so it starts again at the beginning.
            MS.Position = 0
            ' The Finally releases both streams even when decoding throws; the exception still
            ' leaves OpenFile.
            Try
                QuickImage = Bitmap.FromStream(MS)
            Finally
                MS.Close()
                MS.Dispose()
                FS.Close()
                FS.Dispose()
            End Try
            If Not Image Is Nothing Then
                Image.Dispose()
            End If
            ' Redrawing into a new 32bpp ARGB bitmap gives Image one pixel format whatever the
            ' file held, for example an indexed GIF. Source and destination rectangles match, so
            ' pixels copy 1:1.
            Image = New Bitmap(QuickImage.Width, QuickImage.Height, Imaging.PixelFormat.Format32bppArgb)
            QuickGraphics = Graphics.FromImage(Image)
            Region = New Rectangle(0, 0, QuickImage.Width, QuickImage.Height)
            QuickGraphics.DrawImage(QuickImage, Region, Region, GraphicsUnit.Pixel)
            QuickGraphics.Dispose()
            QuickImage.Dispose()
            HasChanged = False
            FileInfo = New System.IO.FileInfo(OpenFileName)
            ' The next Save As starts in the opened file's folder with an empty name.
            SaveFileDialog.InitialDirectory = FileInfo.Directory.FullName
            SaveFileName = ""
            Return True
        Else
            Return False
        End If
    End Function


    Public Function GetSaveAsFilename() As Boolean
        Dim FileInfo As System.IO.FileInfo
        ' The dialog repeats only when the user picks the opened file and then declines to
        ' overwrite it; Cancel leaves the loop and returns False.
        Do
            If SaveFileName = "" Then
                FileInfo = New System.IO.FileInfo(OpenFileName)
                SaveFileDialog.InitialDirectory = FileInfo.Directory.FullName
                SaveFileDialog.FileName = ""
            Else
                FileInfo = New System.IO.FileInfo(SaveFileName)
                SaveFileDialog.InitialDirectory = FileInfo.Directory.FullName
                SaveFileDialog.FileName = FileInfo.Name
            End If
            If SaveFileDialog.ShowDialog = DialogResult.OK Then
                ' Full paths are compared case-insensitively, so "C:\Pics\A.JPG" matches
                ' "c:\pics\a.jpg".
                If SaveFileDialog.FileName.ToLower = OpenFileName.ToLower Then
                    If MsgBox("Are you sure you want to overwrite the original image? (original photograph will be lost)", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Overwrite original image") = MsgBoxResult.No Then
                        'Let's back up in the do loop and prompt them to select another filename that's not the original
                    Else
                        SaveFileName = SaveFileDialog.FileName
                        FileInfo = New System.IO.FileInfo(SaveFileName)
                        SaveFileNameOnly = FileInfo.Name
                        Return True
                    End If
                Else
                    SaveFileName = SaveFileDialog.FileName
                    FileInfo = New System.IO.FileInfo(SaveFileName)
                    SaveFileNameOnly = FileInfo.Name
                    Return True
                End If
            Else
                Exit Do
            End If
        Loop
        Return False
    End Function

    Public Function Save(ByRef xImage As Bitmap) As Boolean
        If SaveFileName = "" Then
            Return False
        End If

        Dim QuickImage As Bitmap
        Dim QuickGraphics As Graphics
        ' Drawing onto a 24bpp RGB bitmap drops any alpha before encoding.
        QuickImage = New Bitmap(xImage.Width, xImage.Height, Imaging.PixelFormat.Format24bppRgb)
        QuickGraphics = Graphics.FromImage(QuickImage)
        QuickGraphics.DrawImage(xImage, 0, 0)
        QuickGraphics.Dispose()

        ' The format follows the name's ending: "png" gives PNG, "gif" gives GIF, and anything
        ' else, such as ".jpeg", is written as JPEG.
        If SaveFileName.ToLower.EndsWith("png") Then
            QuickImage.Save(SaveFileName, Imaging.ImageFormat.Png)
            QuickImage.Dispose()
            HasChanged = False
            Return True
        ElseIf SaveFileName.ToLower.EndsWith("gif") Then
            QuickImage.Save(SaveFileName, Imaging.ImageFormat.Gif)
            QuickImage.Dispose()
            HasChanged = False
            Return True
        Else
            QuickImage.Save(SaveFileName, Imaging.ImageFormat.Jpeg)
            QuickImage.Dispose()
            HasChanged = False
            Return True
        End If


    End Function

    ''' <summary>
    ''' The open dialog starts in the user's Documents folder and accepts only existing files; the
    ''' save dialog defaults to its first filter, JPG/JPEG.
    ''' </summary>
    Public Sub New()
        OpenFileDialog = New OpenFileDialog
        OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "Common Graphic Files|*.jpg;*.jpeg;*.png;*.gif|JPG/JPEG|*.jpg;*.jpeg|PNG|*.png|GIF|*.gif"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.Title = "Open Image"
        OpenFileDialog.RestoreDirectory = False
        OpenFileDialog.Multiselect = False
        SaveFileDialog = New SaveFileDialog
        SaveFileDialog.CheckFileExists = False
        SaveFileDialog.Filter = "JPG/JPEG|*.jpg;*.jpeg|PNG|*.png|GIF|*.gif"
        SaveFileDialog.FilterIndex = 1
        SaveFileDialog.Title = "Save as. . ."
        HasChanged = False
    End Sub
End Class
