' Dialog for choosing a border as a plain colour, a bundled picture, or a custom image file. On
' first load it fills the list view with thumbnails from the borders thumbnail folder, grouped by
' the category part of each file name. Radio buttons, list selection and the open routine keep OK
' enabled only while the current choice is complete. OKclicked leaves the result in the public
' fields, sets Cancelled to False and closes, so those fields hold the choice once the form has
' closed. A custom choice is loaded into CustomImage and CustomThumbnail and is not copied into
' BorderImage here.
Imports System.IO

Public Class frmBorder

    ''' <summary>
    ''' Guards Load so the thumbnails are listed and the PixelMaps created only once, even if the
    ''' form is loaded again.
    ''' </summary>
    Dim IsLoaded As Boolean
    Public BorderImage As PixelMap
    Public ThumbnailImage As Bitmap
    Public Cancelled As Boolean
    ''' <summary>
    ''' Alignment code taken from the first underscore part of a thumbnail name; empty for a plain
    ''' colour, "MC" for a custom image, and "TL" after tiling.
    ''' </summary>
    Public AlignPrefix As String

    Public SelectedColor As Color

    ''' <summary>
    ''' Side in pixels of the square canvas a "TILE" picture is repeated across.
    ''' </summary>
    Private Const TileSideSize As Integer = 600


    Private ImageList As New ImageList
    ''' <summary>
    ''' Set by a mouse press on the list, so the radio handler leaves focus and scrolling to the
    ''' click; the handler clears it again.
    ''' </summary>
    Private DontScrollToItem As Boolean

    Private OpenSave As ImageOpenSave

    Public CustomThumbnail As PixelMap
    Public CustomImage As PixelMap


    ''' <summary>
    ''' When the list is clicked, MouseDown checks this button first and SelectedIndexChanged may
    ''' not have run yet. So only the OK state is updated, without moving focus.
    ''' </summary>
    Private Sub RadioButtonImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonImage.CheckedChanged
        If RadioButtonImage.Checked Then
            If DontScrollToItem = False Then
                ListView1.Focus()
                If ListView1.SelectedIndices.Count = 1 Then
                    cmdOK.Enabled = True
                    Me.ListView1.SelectedItems.Item(0).EnsureVisible()
                Else
                    cmdOK.Enabled = False
                End If
            Else
                cmdOK.Enabled = ListView1.SelectedIndices.Count = 1
            End If
        End If
        DontScrollToItem = False
    End Sub

    Private Sub RadioButtonPlain_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonPlain.CheckedChanged
        If RadioButtonPlain.Checked Then cmdOK.Enabled = True
    End Sub

    Private Sub frmBorder_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If RadioButtonImage.Checked Then
            ListView1.Focus()
            If ListView1.SelectedItems.Count = 1 Then ListView1.SelectedItems.Item(0).EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Thumbnails are listed before the PixelMaps exist, so a failure in LoadThumbnails leaves
    ''' BorderImage and CustomImage as Nothing.
    ''' </summary>
    Private Sub frmBorder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsLoaded = False Then
            IsLoaded = True
            LoadThumbnails()
            BorderImage = New PixelMap
            CustomImage = New PixelMap
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count = 1 Then OKclicked()
    End Sub

    Private Sub ListView1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        DontScrollToItem = True
        RadioButtonImage.Checked = True
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedIndices.Count = 1 Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        OKclicked()
    End Sub

    ''' <summary>
    ''' Each .png, .jpg or .jpeg name must hold at least one underscore, or the Split(...)(1) index
    ''' throws. Each image is added to the ImageList under its file name and gets a matching list
    ''' item, in the same order.
    ''' </summary>
    Private Sub LoadThumbnails()

        ImageList = New ImageList

        ImageList.ImageSize = New Size(80, 80)
        Me.ListView1.LargeImageList = ImageList

        Dim xgroupnames As String = ""
        Dim di As New IO.DirectoryInfo(AppPath() & "borders\Thumbnails")
        Dim aryFi As IO.FileInfo() = Nothing

        aryFi = di.GetFiles()
        Dim fi As IO.FileInfo
        For Each fi In aryFi
            If fi.Name.ToLower.EndsWith(".png") Or fi.Name.ToLower.EndsWith(".jpg") Or fi.Name.ToLower.EndsWith(".jpeg") Then
                ImageList.Images.Add(fi.Name, Image.FromFile(fi.FullName))
                xgroupnames = xgroupnames & "#" & Split(fi.Name, "_")(1)

                Dim x As ListViewItem = ListView1.Items.Add("")
                x.ImageKey = fi.Name
                ' The second name part, such as "001Wood", picks the group. GetGroup drops its
                ' first three characters.
                x.Group = Me.GetGroup(ListView1, Split(fi.Name, "_")(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds a group by name, or adds one, after removing three leading characters. For example,
    ''' "001Wood" becomes group "Wood". This allows a numeric prefix to set the order of the
    ''' categories while the prefix stays hidden. Text shorter than three characters makes Substring
    ''' throw.
    ''' </summary>
    Private Function GetGroup(ByRef xListView As ListView, ByVal GroupText As String) As ListViewGroup

        Dim xListViewGroup As New ListViewGroup

        Dim xFound As Boolean = False
        For X As Integer = 0 To xListView.Groups.Count - 1
            If xListView.Groups.Item(X).Name = GroupText.Substring(3, GroupText.Length - 3) Then
                xFound = True
                xListViewGroup = xListView.Groups.Item(X)
            End If
        Next

        If xFound = True Then
            Return xListViewGroup
        Else
            Return xListView.Groups.Add(GroupText.Substring(3, GroupText.Length - 3), GroupText.Substring(3, GroupText.Length - 3))
        End If

    End Function

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RadioButtonPlain.Checked = True
        CtlColorPicker1.SelectColor()
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The image branch needs exactly one selected item. The OK button and the double-click are
    ''' only active in that case.
    ''' </summary>
    Public Sub OKclicked()
        If RadioButtonPlain.Checked Then
            SelectedColor = CtlColorPicker1.SelectedColor
            AlignPrefix = ""
        ElseIf RadioButtonImage.Checked Then
            Dim sf As String = ListView1.SelectedItems(0).ImageKey
            AlignPrefix = Split(sf, "_")(0)

            ' A "TILE" picture is repeated with a texture brush across a new 600 by 600 ARGB
            ' bitmap. It is not used at its own size.
            If AlignPrefix = "TILE" Then
                BorderImage.ReplaceBitmap(New Bitmap(TileSideSize, TileSideSize, Imaging.PixelFormat.Format32bppArgb))
                Dim gr As Graphics = BorderImage.Graphics(True)

                Dim ImageBitmap As Bitmap = Bitmap.FromFile(ExpandFilename(sf))
                Dim xTextureBrush As New TextureBrush(ImageBitmap)
                gr.FillRectangle(xTextureBrush, 0, 0, BorderImage.Width, BorderImage.Height)
                ' Clean up
                gr.Dispose()
                xTextureBrush.Dispose()
                ImageBitmap.Dispose()
                ' The filled canvas is then placed like an ordinary top-left border.
                AlignPrefix = "TL"
            Else
                Me.BorderImage.ReplaceBitmap(Image.FromFile(ExpandFilename(sf)))
            End If

            If Not ThumbnailImage Is Nothing Then ThumbnailImage.Dispose()
            ' The ImageList position is read using the list view index. This works because
            ' LoadThumbnails adds images and items in step. The previous thumbnail is disposed
            ' first.
            ThumbnailImage = CType(ImageList.Images.Item(ListView1.SelectedIndices(0)), Bitmap)

        Else
            ' Custom choice. CustomImage already holds the opened file, so only the alignment is
            ' set.
            AlignPrefix = "MC"
        End If
        Me.Cancelled = False
        Me.Close()
    End Sub

    Private Function ExpandFilename(ByVal xFilename As String) As String
        ' Thumbnail names take the form "ALIGN_CATEGORY_FILE", and the full image is looked up by
        ' CATEGORY and FILE. For example, "TL_001Wood_oak.png" maps to AppPath &
        ' "borders\001Wood\oak.png". A name with fewer than two underscores throws here.
        ' FileInfo gives the real path, which Image.FromFile needs under Mono.
        Return New IO.FileInfo(AppPath() & "borders\" & Split(xFilename, "_")(1) & "\" & Split(xFilename, "_")(2)).FullName
    End Function

    Private Sub CtlColorPicker1_Clicked() Handles CtlColorPicker1.Clicked
        RadioButtonPlain.Checked = True
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        OpenCustomBorder()
    End Sub

    ''' <summary>
    ''' Selects the custom option and keeps OK disabled until an image is present. Each successful
    ''' open replaces CustomImage and builds an 80 by 80 "MC" thumbnail, after disposing the
    ''' previous one.
    ''' </summary>
    Private Sub OpenCustomBorder()

        RadioButtonCustom.Checked = True
        If OpenSave Is Nothing Then
            OpenSave = New ImageOpenSave
        End If
        If OpenSave.Image Is Nothing Then cmdOK.Enabled = False
        If OpenSave.OpenFile Then
            CustomImage.ReplaceBitmap(OpenSave.Image)
            If CustomThumbnail Is Nothing = False Then CustomThumbnail.DisposeBitmap()

            CustomThumbnail = CustomImage.GetBorderImage(80, 80, "MC")
            PictureBoxCustomThumb.Image = CustomThumbnail.Bitmap()
            cmdOK.Enabled = True
            PictureBoxCustomThumb.Visible = True
        End If


    End Sub

    Private Sub PictureBoxCustomThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxCustomThumb.Click
        OpenCustomBorder()
    End Sub

    ''' <summary>
    ''' OK is enabled only once the open helper exists and holds an image. In practice this means a
    ''' file was opened earlier.
    ''' </summary>
    Private Sub RadioButtonCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCustom.CheckedChanged
        If RadioButtonCustom.Checked Then
            If OpenSave Is Nothing Then
                cmdOK.Enabled = False
            ElseIf OpenSave.Image Is Nothing Then
                cmdOK.Enabled = False
            Else
                cmdOK.Enabled = True
            End If
        End If
    End Sub
End Class
