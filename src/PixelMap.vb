' Wraps a GDI+ bitmap, held as 32-bit ARGB whenever one is present, and converts any other input
' format on the way in. It offers resizing, cropping, brightness and contrast, and three effects:
' sepia toning, a canvas texture overlay and cartoon posterising. Per-pixel work goes through
' PixelAccessEnabled: setting it True locks the bitmap and copies its rows into ImageBytes, the
' pixel getters and setters then index that byte copy, and setting it False writes the bytes back
' and unlocks. Each effect first builds lookup tables of 256 or 766 entries, then turns access on,
' rewrites each pixel through the tables and turns access off. Methods that return a new PixelMap
' leave this one unchanged.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class PixelMap

    ''' <summary>
    ''' Scales the canvas overlay alpha. With xCanvasStrength 1 and a Brightness term of zero, a
    ''' texel gets alpha 0.8 × 255 = 204.
    ''' </summary>
    Private Const MaxCanvasStrength As Double = 0.8
    ''' <summary>
    ''' Bounds for the longer side of the texture area in Canvas before xZoom is applied:
    ''' xCanvasSize 1 gives 700 and 0 gives 1300.
    ''' </summary>
    Private Const MinCanvasSize As Integer = 700
    Private Const MaxCanvasSize As Integer = 1300
    ''' <summary>
    ''' Managed copy of the locked bitmap, laid out B, G, R, A per pixel, row after row. It holds
    ''' data only while PixelAccessEnabled is True and is Nothing otherwise.
    ''' </summary>
    Private ImageBytes As Byte()
    ''' <summary>
    ''' Stride of the locked rows; pixel offsets use it rather than Width × 4. It keeps its last
    ''' value after unlocking.
    ''' </summary>
    Private RowSizeBytes As Integer
    Private m_Bitmap As Bitmap
    Private m_BitmapData As BitmapData
    Private m_PixAccessEnabled As Boolean
    ''' <summary>
    ''' The last Graphics handed out by the Graphics property; it is disposed when the next one is
    ''' requested.
    ''' </summary>
    Private m_Graphics As Graphics
    ''' <summary>
    ''' Constructors, ReplaceBitmap and DisposeBitmap copy these from the bitmap; assigning them
    ''' directly resizes nothing.
    ''' </summary>
    Public Width As Integer
    Public Height As Integer


    ''' <summary>
    ''' True and False must alternate. Setting False uses the m_BitmapData from a preceding True,
    ''' and the pixel accessors only work between the two.
    ''' </summary>
    Public Property PixelAccessEnabled() As Boolean
        Get
            Return m_PixAccessEnabled
        End Get
        Set(ByVal Value As Boolean)
            Dim BitmapLength As Integer
            Dim rect As Rectangle

            m_PixAccessEnabled = Value
            If Value = True Then
                rect = New Rectangle(0, 0, m_Bitmap.Width, m_Bitmap.Height)
                ' Locks in the bitmap's own format, which the constructors and ReplaceBitmap keep
                ' at 32bppArgb, so the 4-bytes-per-pixel indexing matches.
                m_BitmapData = m_Bitmap.LockBits(rect, ImageLockMode.ReadWrite, m_Bitmap.PixelFormat)
                RowSizeBytes = m_BitmapData.Stride
                BitmapLength = m_BitmapData.Stride * m_BitmapData.Height
                ReDim ImageBytes(BitmapLength)
                ' Edits go to this managed copy and reach the bitmap only when the property is set
                ' back to False.
                Marshal.Copy(m_BitmapData.Scan0, ImageBytes, 0, BitmapLength)
            Else
                BitmapLength = m_BitmapData.Stride * m_BitmapData.Height
                ' Writes the edited bytes back before unlocking; without this, every SetPixel and
                ' effect change would be lost.
                Marshal.Copy(ImageBytes, 0, m_BitmapData.Scan0, BitmapLength)
                m_Bitmap.UnlockBits(m_BitmapData)
                ImageBytes = Nothing
                m_BitmapData = Nothing
            End If
        End Set
    End Property


    ''' <summary>
    ''' Default indexed property, so pm(True) yields a Graphics on the bitmap. High quality means
    ''' antialiasing with bicubic interpolation; otherwise nearest-neighbour with no smoothing.
    ''' </summary>
    Default Public ReadOnly Property [Graphics](ByVal HighQuality As Boolean) As Graphics
        Get
            ' Each call disposes the previously returned Graphics, so callers must not keep one
            ' across calls.
            If Not m_Graphics Is Nothing Then m_Graphics.Dispose()

            If Not m_Bitmap Is Nothing Then
                m_Graphics = Drawing.Graphics.FromImage(m_Bitmap)
                If HighQuality = True Then
                    m_Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    m_Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                Else
                    m_Graphics.SmoothingMode = Drawing2D.SmoothingMode.None
                    m_Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                End If
                Return m_Graphics
            Else
                ' Happens after the parameterless constructor or DisposeBitmap.
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Takes ownership of xImage. If it is already 32bppArgb it becomes the bitmap; otherwise it is
    ''' redrawn into a new 32bppArgb bitmap and disposed. Either way, the caller must not use it
    ''' afterwards.
    ''' </summary>
    Public Sub ReplaceBitmap(ByRef xImage As Bitmap)
        Dim rect As Rectangle
        Dim DrawArea As Graphics

        ' The old bitmap is released and the access flag is reset without unlocking, so call this
        ' only while pixel access is off.
        If Not m_Bitmap Is Nothing Then m_Bitmap.Dispose()

        If xImage.PixelFormat <> PixelFormat.Format32bppArgb Then
            m_Bitmap = New Bitmap(xImage.Width, xImage.Height, PixelFormat.Format32bppArgb)
            rect = New Rectangle(0, 0, xImage.Width, xImage.Height)
            DrawArea = Drawing.Graphics.FromImage(m_Bitmap)
            ' The same rectangle for source and destination copies pixel for pixel, with no
            ' scaling.
            DrawArea.DrawImage(xImage, rect, rect, GraphicsUnit.Pixel)
            DrawArea.Dispose()
            xImage.Dispose()
            m_PixAccessEnabled = False
            Width = m_Bitmap.Width
            Height = m_Bitmap.Height
        Else
            m_Bitmap = xImage
            m_PixAccessEnabled = False
            Width = xImage.Width
            Height = xImage.Height
        End If
    End Sub

    Public ReadOnly Property Bitmap() As Bitmap
        Get
            Return m_Bitmap
        End Get
    End Property

    ''' <summary>
    ''' Same ownership rule as ReplaceBitmap: bmp is either adopted or disposed after conversion to
    ''' 32bppArgb.
    ''' </summary>
    Public Sub New(ByVal bmp As Bitmap)
        Dim rect As Rectangle
        Dim DrawArea As Graphics

        If bmp.PixelFormat <> PixelFormat.Format32bppArgb Then
            Dim NewBitmap As Bitmap
            NewBitmap = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format32bppArgb)
            rect = New Rectangle(0, 0, bmp.Width, bmp.Height)
            DrawArea = Drawing.Graphics.FromImage(NewBitmap)
            DrawArea.DrawImage(bmp, rect, rect, GraphicsUnit.Pixel)
            DrawArea.Dispose()
            bmp.Dispose()
            m_Bitmap = NewBitmap
            m_PixAccessEnabled = False
            Width = NewBitmap.Width
            Height = NewBitmap.Height
        Else
            m_Bitmap = bmp
            m_PixAccessEnabled = False
            Width = bmp.Width
            Height = bmp.Height
        End If
    End Sub

    ''' <summary>
    ''' Creates a blank 32bppArgb bitmap of the given size.
    ''' </summary>
    Public Sub New(ByVal xWidth As Integer, ByVal xHeight As Integer)
        m_Bitmap = New Bitmap(xWidth, xHeight, PixelFormat.Format32bppArgb)
        m_PixAccessEnabled = False
        Width = xWidth
        Height = xHeight
    End Sub

    ''' <summary>
    ''' Leaves no bitmap; supply one with ReplaceBitmap before using the other members.
    ''' </summary>
    Public Sub New()
        Width = 0
        Height = 0
        m_PixAccessEnabled = False
    End Sub

    ''' <summary>
    ''' Returns a scaled copy and leaves this one unchanged. The low-quality path uses
    ''' InterpolationMode.Low, unlike the Graphics property's nearest-neighbour.
    ''' </summary>
    Public Function RedrawAtNewSize(ByVal NewWidth As Integer, ByVal NewHeight As Integer, ByVal HighQuality As Boolean) As PixelMap
        ' With no bitmap it shows a message box, calls Debugger.Break and returns Nothing.
        If m_Bitmap Is Nothing Then
            MsgBox("m_bitmap is nothing")
            Debugger.Break()
            Return Nothing
        End If

        Dim newBmp As New Bitmap(NewWidth, NewHeight, PixelFormat.Format32bppArgb)
        Dim Buffer As Graphics = Drawing.Graphics.FromImage(newBmp)
        If HighQuality = True Then
            Buffer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Buffer.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        Else
            Buffer.SmoothingMode = Drawing2D.SmoothingMode.None
            Buffer.InterpolationMode = Drawing2D.InterpolationMode.Low
        End If
        ' Stretches the whole source to fill NewWidth × NewHeight, so the aspect ratio is kept
        ' only if the caller's sizes keep it.
        Buffer.DrawImage(m_Bitmap, 0, 0, NewWidth, NewHeight)
        Buffer.Dispose()
        ' The new bitmap is already 32bppArgb, so the constructor adopts it as is.
        Dim NewPixelMap As New PixelMap(newBmp)
        Return NewPixelMap
    End Function

    ''' <summary>
    ''' Members that need a bitmap fail after this until ReplaceBitmap supplies a new one.
    ''' </summary>
    Public Sub DisposeBitmap()
        If Not m_Bitmap Is Nothing Then m_Bitmap.Dispose()
        m_Bitmap = Nothing
        Width = 0
        Height = 0
    End Sub

    ''' <summary>
    ''' Bitmap.Clone keeps the 32bppArgb format, so the constructor adopts the copy without
    ''' converting it.
    ''' </summary>
    Public Function Clone() As PixelMap
        Dim newBmp As Bitmap = CType(m_Bitmap.Clone(), Bitmap)
        Return New PixelMap(newBmp)
    End Function

    ''' <summary>
    ''' Writes only into ImageBytes, so PixelAccessEnabled must be True, and the change shows once
    ''' it is set False. Example: with stride 400, pixel (3, 2) starts at 2 × 400 + 3 × 4 = 812 and
    ''' holds B, G, R, A in that order.
    ''' </summary>
    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByRef xColor As Color)
        Dim i As Integer

        i = (y * RowSizeBytes) + (x * 4)

        ImageBytes(i) = xColor.B
        ImageBytes(i + 1) = xColor.G
        ImageBytes(i + 2) = xColor.R
        ImageBytes(i + 3) = xColor.A
    End Sub

    ''' <summary>
    ''' Alpha replaces xColor.A. Values outside 0–255 raise OverflowException in the implicit
    ''' conversion to Byte.
    ''' </summary>
    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByRef xColor As Color, ByVal Alpha As Integer)
        Dim i As Integer

        i = (y * RowSizeBytes) + (x * 4)

        ImageBytes(i) = xColor.B
        ImageBytes(i + 1) = xColor.G
        ImageBytes(i + 2) = xColor.R
        ImageBytes(i + 3) = Alpha
    End Sub

    ''' <summary>
    ''' Same 0–255 range rule and pixel-access precondition as SetPixel.
    ''' </summary>
    Public Sub SetAlpha(ByVal x As Integer, ByVal y As Integer, ByVal xAlpha As Integer)
        Dim i As Integer

        i = (y * RowSizeBytes) + (x * 4)

        ImageBytes(i + 3) = xAlpha
    End Sub

    Public Function GetAlpha(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer

        i = (y * RowSizeBytes) + (x * 4)

        Return ImageBytes(i + 3)
    End Function

    ''' <summary>
    ''' Rebuilds the colour from the B, G, R, A byte order; same precondition as SetPixel.
    ''' </summary>
    Public Function GetPixel(ByVal x As Integer, ByVal y As Integer) As Color
        Dim i As Integer

        i = (y * RowSizeBytes) + (x * 4)

        Return Color.FromArgb(ImageBytes(i + 3), ImageBytes(i + 2), ImageBytes(i + 1), ImageBytes(i))

    End Function

    ''' <summary>
    ''' Crops this image to the target's aspect ratio and scales the crop to xWidth × xHeight.
    ''' AlignPrefix is a two-letter code, vertical T/M/B then horizontal L/C/R, that picks which
    ''' part is kept; STRETCH uses the whole image and distorts it. A zero size shows a message,
    ''' breaks and returns Nothing.
    ''' </summary>
    Public Function GetBorderImage(ByRef xWidth As Integer, ByRef xHeight As Integer, ByVal AlignPrefix As String) As PixelMap
        If xWidth = 0 Or xHeight = 0 Then
            MsgBox("Width or hight is zero")
            Debugger.Break()
            Return Nothing
        End If

        ' Drawn at 24bpp, so transparency is dropped; the PixelMap constructor then converts it to
        ' 32bppArgb and disposes this intermediate.
        Dim NewBitmap As New Bitmap(xWidth, xHeight, PixelFormat.Format24bppRgb)
        Dim xRatio As Double
        Dim ExtractHeight As Integer
        Dim ExtractWidth As Integer
        Dim xStart As Integer
        Dim yStart As Integer

        If AlignPrefix = "STRETCH" Then
            xStart = 0
            yStart = 0
            ExtractWidth = m_Bitmap.Width
            ExtractHeight = m_Bitmap.Height
        Else
            ' Finds the largest source region with the target's shape. Example: a 1000×800 source
            ' with a 200×100 target gives ratio 2, and 1000×500 fits. A 100×200 target gives ratio
            ' 0.5, and the height of 2000 exceeds 800, so the region becomes 400×800.
            xRatio = xWidth / xHeight
            ExtractWidth = m_Bitmap.Width
            ExtractHeight = ExtractWidth / xRatio
            If ExtractHeight > m_Bitmap.Height Then
                ExtractHeight = m_Bitmap.Height
                ExtractWidth = ExtractHeight * xRatio
            End If
            xStart = 0
            yStart = 0

            If ExtractWidth < m_Bitmap.Width Then
                ' Codes not ending in L or C fall through to right alignment. With the 400×800
                ' region, MC starts at x = 300 and a right code at x = 600.
                If AlignPrefix = "BL" Or AlignPrefix = "ML" Or AlignPrefix = "TL" Then
                    xStart = 0
                ElseIf AlignPrefix = "BC" Or AlignPrefix = "MC" Or AlignPrefix = "TC" Then
                    xStart = (m_Bitmap.Width - ExtractWidth) / 2
                Else
                    xStart = m_Bitmap.Width - ExtractWidth
                End If
            End If

            If ExtractHeight < m_Bitmap.Height Then
                ' Codes not starting with T or M fall through to bottom alignment. With the
                ' 1000×500 region, MC gives y = 150 and a bottom code y = 300.
                If AlignPrefix = "TL" Or AlignPrefix = "TR" Or AlignPrefix = "TC" Then
                    yStart = 0
                ElseIf AlignPrefix = "ML" Or AlignPrefix = "MR" Or AlignPrefix = "MC" Then
                    yStart = (m_Bitmap.Height - ExtractHeight) / 2
                Else
                    yStart = m_Bitmap.Height - ExtractHeight
                End If
            End If
        End If

        Dim SourceRect As New Rectangle(xStart, yStart, ExtractWidth, ExtractHeight)
        Dim DestRect As New Rectangle(0, 0, xWidth, xHeight)

        Dim DrawArea As Graphics
        DrawArea = Drawing.Graphics.FromImage(NewBitmap)
        DrawArea.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        DrawArea.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ' Maps the cropped source rectangle onto the full destination, scaling it bicubically.
        DrawArea.DrawImage(m_Bitmap, DestRect, SourceRect, GraphicsUnit.Pixel)
        DrawArea.Dispose()

        Return New PixelMap(NewBitmap)
    End Function


    ''' <summary>
    ''' Copies the given rectangle 1:1 into a new 32bppArgb PixelMap; this one is unchanged.
    ''' </summary>
    Public Function Extract(ByVal Xpos As Integer, ByVal Ypos As Integer, ByVal xWidth As Integer, ByVal xHeight As Integer) As PixelMap
        Dim newBmp As New Bitmap(xWidth, xHeight, PixelFormat.Format32bppArgb)
        Dim DrawArea As Graphics
        DrawArea = Drawing.Graphics.FromImage(newBmp)
        Dim SourceRect As New Rectangle(Xpos, Ypos, xWidth, xHeight)
        Dim DestRect As New Rectangle(0, 0, xWidth, xHeight)
        DrawArea.DrawImage(m_Bitmap, DestRect, SourceRect, GraphicsUnit.Pixel)
        DrawArea.Dispose()
        Return New PixelMap(newBmp)
    End Function

    ''' <summary>
    ''' Applies the brightness and contrast tables, then tones the image toward SepiaColor.
    ''' xStrength 0 keeps only the adjustment, 1 gives a fully toned image that drops the original
    ''' hue, and values between blend the two. Brightness and contrast run from 0 to 1, with 0.5
    ''' meaning no change.
    ''' </summary>
    Public Sub Sepia(ByRef SepiaColor As Color, ByVal xBrightness As Double, ByVal xContrast As Double, ByVal xStrength As Double)
        Dim BrightnessForward As Double
        Dim ContrastStrength As Double
        Dim ColorInterval As Double
        Dim iReg As Integer
        Dim jReg As Integer
        ' StrengthLookupTable(a, b) = a + xStrength × (b − a), rounded. Precomputing it avoids a
        ' Double multiply for each channel of each pixel.
        Dim StrengthLookupTable(255, 255) As Byte
        Dim GrayScale_R(255) As Byte
        Dim GrayScale_G(255) As Byte
        Dim GrayScale_B(255) As Byte
        ' Indexed by the sum of three channels, 0 to 765.
        Dim Intensity_R(765) As Byte
        Dim Intensity_G(765) As Byte
        Dim Intensity_B(765) As Byte

        Dim GS_Total_Accurate_Int As Integer
        GS_Total_Accurate_Int = CInt(SepiaColor.R) + SepiaColor.G + SepiaColor.B
        'create the list for gray scale to sepia conversion...
        For iReg = 0 To 765
            ' Below the sepia colour's own total, the ramp rises from black to SepiaColor; above
            ' it, from SepiaColor to white. Example: (200, 150, 100) sums to 450. Total 225 gives
            ' 0.5 and (100, 75, 50); total 600 gives 165/315 ≈ 0.524 and R = 255 − 0.524 × 55 ≈
            ' 226.
            If GS_Total_Accurate_Int > iReg Then
                ColorInterval = iReg / GS_Total_Accurate_Int
                Intensity_R(iReg) = SepiaColor.R * ColorInterval
                Intensity_G(iReg) = SepiaColor.G * ColorInterval
                Intensity_B(iReg) = SepiaColor.B * ColorInterval
            Else
                ColorInterval = (765 - iReg) / (765 - GS_Total_Accurate_Int)
                Intensity_R(iReg) = 255 - (ColorInterval * (255 - SepiaColor.R))
                Intensity_G(iReg) = 255 - (ColorInterval * (255 - SepiaColor.G))
                Intensity_B(iReg) = 255 - (ColorInterval * (255 - SepiaColor.B))
            End If
        Next

        ' Brightness below 0.5 scales values toward 0 and above 0.5 toward 255; BrightnessForward
        ' is the share of the original range kept. Example: 0.25 gives 0.5, so 200 → 100; 0.75
        ' also gives 0.5, so 101 → 255 − 0.5 × 154 = 178.
        If xBrightness < 0.5 Then
            BrightnessForward = xBrightness / 0.5
        End If

        If xBrightness > 0.5 Then
            BrightnessForward = 1 - ((xBrightness - 0.5) / 0.5)
        End If

        If xBrightness < 0.5 Then
            For iReg = 0 To 255
                GrayScale_R(iReg) = BrightnessForward * iReg
                GrayScale_G(iReg) = BrightnessForward * iReg
                GrayScale_B(iReg) = BrightnessForward * iReg
            Next
        ElseIf xBrightness > 0.5 Then
            For iReg = 0 To 255
                GrayScale_R(iReg) = 255 - (BrightnessForward * (255 - iReg))
                GrayScale_G(iReg) = 255 - (BrightnessForward * (255 - iReg))
                GrayScale_B(iReg) = 255 - (BrightnessForward * (255 - iReg))
            Next
        Else
            For iReg = 0 To 255
                GrayScale_R(iReg) = iReg
                GrayScale_G(iReg) = iReg
                GrayScale_B(iReg) = iReg
            Next
        End If

        ' Above 0.5, entries at indexes 0–127 move toward 0 and at 128–255 toward 255, split by
        ' index rather than by the entry's value; below 0.5 all entries move toward 128. Example:
        ' 0.75 gives strength 0.5, so entry 100 → 50; 0.25 also gives 0.5, so 200 → 164.
        If xContrast > 0.5 Then
            ContrastStrength = (xContrast - 0.5) * 2
            For iReg = 0 To 127
                GrayScale_R(iReg) = FromNumToNum(GrayScale_R(iReg), 0, ContrastStrength)
                GrayScale_G(iReg) = FromNumToNum(GrayScale_G(iReg), 0, ContrastStrength)
                GrayScale_B(iReg) = FromNumToNum(GrayScale_B(iReg), 0, ContrastStrength)
            Next
            For iReg = 128 To 255
                GrayScale_R(iReg) = FromNumToNum(GrayScale_R(iReg), 255, ContrastStrength)
                GrayScale_G(iReg) = FromNumToNum(GrayScale_G(iReg), 255, ContrastStrength)
                GrayScale_B(iReg) = FromNumToNum(GrayScale_B(iReg), 255, ContrastStrength)
            Next
        ElseIf xContrast < 0.5 Then
            ContrastStrength = 1 - (xContrast * 2)
            For iReg = 0 To 255
                GrayScale_R(iReg) = FromNumToNum(GrayScale_R(iReg), 128, ContrastStrength)
                GrayScale_G(iReg) = FromNumToNum(GrayScale_G(iReg), 128, ContrastStrength)
                GrayScale_B(iReg) = FromNumToNum(GrayScale_B(iReg), 128, ContrastStrength)
            Next
        End If

        ' Turns pixel access on here, so callers must have it off. Each branch edits ImageBytes in
        ' place, and the final False writes it back. The alpha byte at each +3 offset is left as
        ' is.
        PixelAccessEnabled = True
        ' The comparisons are exact: only 1 and 0 take the shortcuts, and any other value builds
        ' the 65,536-entry blend table.
        If xStrength = 1 Then
            'when xStrength is 100% then don't bother with looking-up the lookup-table (very time consuming)
            For iReg = 0 To UBound(ImageBytes) - 4 Step 4
                ' The total of the adjusted channels selects the toned colour outright.
                GS_Total_Accurate_Int = CInt(GrayScale_R(ImageBytes(iReg))) + GrayScale_G(ImageBytes(iReg + 1)) + GrayScale_B(ImageBytes(iReg + 2))
                ImageBytes(iReg) = Intensity_B(GS_Total_Accurate_Int)
                ImageBytes(iReg + 1) = Intensity_G(GS_Total_Accurate_Int)
                ImageBytes(iReg + 2) = Intensity_R(GS_Total_Accurate_Int)
            Next
        ElseIf xStrength = 0 Then
            For iReg = 0 To UBound(ImageBytes) - 4 Step 4
                ' Zero strength applies only brightness and contrast and keeps the colour.
                ImageBytes(iReg) = GrayScale_R(ImageBytes(iReg))
                ImageBytes(iReg + 1) = GrayScale_G(ImageBytes(iReg + 1))
                ImageBytes(iReg + 2) = GrayScale_B(ImageBytes(iReg + 2))
            Next
        Else
            For iReg = 0 To 255
                For jReg = 0 To 255
                    StrengthLookupTable(iReg, jReg) = FromNumToNum(iReg, jReg, xStrength)
                Next
            Next

            For iReg = 0 To UBound(ImageBytes) - 4 Step 4
                ImageBytes(iReg) = GrayScale_R(ImageBytes(iReg))
                ImageBytes(iReg + 1) = GrayScale_G(ImageBytes(iReg + 1))
                ImageBytes(iReg + 2) = GrayScale_B(ImageBytes(iReg + 2))
                ' The total of the already adjusted channels picks the toned colour, and each
                ' channel then moves xStrength of the way from its adjusted value toward it.
                GS_Total_Accurate_Int = CInt(ImageBytes(iReg)) + ImageBytes(iReg + 1) + ImageBytes(iReg + 2)

                ImageBytes(iReg) = StrengthLookupTable(ImageBytes(iReg), Intensity_B(GS_Total_Accurate_Int))
                ImageBytes(iReg + 1) = StrengthLookupTable(ImageBytes(iReg + 1), Intensity_G(GS_Total_Accurate_Int))
                ImageBytes(iReg + 2) = StrengthLookupTable(ImageBytes(iReg + 2), Intensity_R(GS_Total_Accurate_Int))
            Next
        End If
        PixelAccessEnabled = False
    End Sub

    ''' <summary>
    ''' Builds one 256-entry table per channel from brightness and contrast, the same way Sepia
    ''' does, then rewrites every pixel's colour bytes and leaves alpha as is. It turns pixel access
    ''' on and off itself, so access must be off when it is called.
    ''' </summary>
    Public Sub ApplyColorSettings(ByVal xBrightness As Double, ByVal xContrast As Double)
        Dim BrightnessForward As Double
        Dim ContrastStrength As Double
        Dim ii As Integer
        Dim PtrList_Channel_G() As Byte
        Dim PtrList_Channel_R() As Byte
        Dim PtrList_Channel_B() As Byte
        ReDim PtrList_Channel_G(255)
        ReDim PtrList_Channel_R(255)
        ReDim PtrList_Channel_B(255)

        If xBrightness < 0.5 Then
            BrightnessForward = xBrightness / 0.5
        End If

        If xBrightness > 0.5 Then
            BrightnessForward = 1 - ((xBrightness - 0.5) / 0.5)
        End If

        If xBrightness < 0.5 Then
            For ii = 0 To 255
                PtrList_Channel_R(ii) = BrightnessForward * ii
                PtrList_Channel_G(ii) = BrightnessForward * ii
                PtrList_Channel_B(ii) = BrightnessForward * ii
            Next
        ElseIf xBrightness > 0.5 Then
            For ii = 0 To 255
                PtrList_Channel_R(ii) = 255 - (BrightnessForward * (255 - ii))
                PtrList_Channel_G(ii) = 255 - (BrightnessForward * (255 - ii))
                PtrList_Channel_B(ii) = 255 - (BrightnessForward * (255 - ii))
            Next
        Else
            For ii = 0 To 255
                PtrList_Channel_R(ii) = ii
                PtrList_Channel_G(ii) = ii
                PtrList_Channel_B(ii) = ii
            Next
        End If

        If xContrast > 0.5 Then
            ContrastStrength = (xContrast - 0.5) * 2
            For ii = 0 To 127
                PtrList_Channel_R(ii) = FromNumToNum(PtrList_Channel_R(ii), 0, ContrastStrength)
                PtrList_Channel_G(ii) = FromNumToNum(PtrList_Channel_G(ii), 0, ContrastStrength)
                PtrList_Channel_B(ii) = FromNumToNum(PtrList_Channel_B(ii), 0, ContrastStrength)
            Next
            For ii = 128 To 255
                PtrList_Channel_R(ii) = FromNumToNum(PtrList_Channel_R(ii), 255, ContrastStrength)
                PtrList_Channel_G(ii) = FromNumToNum(PtrList_Channel_G(ii), 255, ContrastStrength)
                PtrList_Channel_B(ii) = FromNumToNum(PtrList_Channel_B(ii), 255, ContrastStrength)
            Next
        ElseIf xContrast < 0.5 Then
            ContrastStrength = 1 - (xContrast * 2)
            For ii = 0 To 255
                PtrList_Channel_R(ii) = FromNumToNum(PtrList_Channel_R(ii), 128, ContrastStrength)
                PtrList_Channel_G(ii) = FromNumToNum(PtrList_Channel_G(ii), 128, ContrastStrength)
                PtrList_Channel_B(ii) = FromNumToNum(PtrList_Channel_B(ii), 128, ContrastStrength)
            Next
        End If

        PixelAccessEnabled = True

        For ii = 0 To UBound(ImageBytes) - 4 Step 4
            ' Byte 0 is blue in this layout but is looked up in the R table; the three tables are
            ' built identically, so the result is the same.
            ImageBytes(ii) = PtrList_Channel_R(ImageBytes(ii))
            ImageBytes(ii + 1) = PtrList_Channel_G(ImageBytes(ii + 1))
            ImageBytes(ii + 2) = PtrList_Channel_B(ImageBytes(ii + 2))
        Next

        PixelAccessEnabled = False
    End Sub

    ''' <summary>
    ''' Applies brightness and contrast, then overlays the canvas texture from the resources. The
    ''' texture becomes a black layer whose alpha follows it, tiled over an area sized from
    ''' xCanvasSize and xZoom and scaled onto the image.
    ''' </summary>
    Public Sub Canvas(ByVal xCanvasSize As Double, ByVal xCanvasStrength As Double, ByVal xBrightness As Double, ByVal xContrast As Double, ByVal xZoom As Double)
        ApplyColorSettings(xBrightness, xContrast)
        Dim NewColor As Integer
        Dim PercentDarken As Double
        Dim Canvas As PixelMap
        Dim SourceRect As Rectangle
        Dim NewBitmap As Bitmap
        Dim ix As Integer
        Dim iy As Integer
        Dim Ratio As Double
        Dim NewHeight As Integer
        Dim NewWidth As Integer
        Dim DestRect As Rectangle
        Dim TB As TextureBrush
        Dim DrawArea As Graphics

        ' The longer side of the texture area runs from 700 to 1300 and is multiplied by xZoom;
        ' the shorter side follows the image's ratio. Example: xCanvasSize 0.5 and xZoom 1 on a
        ' 1600×1200 image give 0.5 × 600 + 700 = 1000 wide and 750 high.
        Ratio = Width / Height
        If Ratio > 1 Then
            NewWidth = ((1 - xCanvasSize) * (MaxCanvasSize - MinCanvasSize) + MinCanvasSize) * xZoom
            NewHeight = NewWidth / Ratio
        Else
            NewHeight = ((1 - xCanvasSize) * (MaxCanvasSize - MinCanvasSize) + MinCanvasSize) * xZoom
            NewWidth = NewHeight * Ratio
        End If

        Dim CanvasTexture As Bitmap = My.Resources.canvas
        ' Works on a clone of the resource bitmap, which the PixelMap constructor converts to
        ' 32bppArgb if needed.
        Canvas = New PixelMap(CType(CanvasTexture.Clone, Bitmap))
        CanvasTexture.Dispose()

        Canvas.PixelAccessEnabled = True

        For ix = 0 To Canvas.Width - 1
            For iy = 0 To Canvas.Height - 1
                PercentDarken = 1
                ' Turns each texel black, with alpha falling as the Brightness term rises and
                ' scaled by xCanvasStrength and MaxCanvasStrength.
                NewColor = (PercentDarken - ((Brightness(Canvas.GetPixel(ix, iy)) / 3) / 255)) * xCanvasStrength * MaxCanvasStrength * 255
                Canvas.SetPixel(ix, iy, Color.FromArgb(NewColor, 0, 0, 0))
            Next
        Next

        Canvas.PixelAccessEnabled = False

        NewBitmap = New Bitmap(NewWidth, NewHeight, PixelFormat.Format32bppArgb)
        ' The texture brush repeats the darkened texture across the NewWidth × NewHeight area.
        TB = New TextureBrush(Canvas.Bitmap)
        DrawArea = Drawing.Graphics.FromImage(NewBitmap)
        DrawArea.FillRectangle(TB, 0, 0, NewBitmap.Width, NewBitmap.Height)
        DrawArea.Dispose()
        TB.Dispose()
        Canvas.DisposeBitmap()

        SourceRect = New Rectangle(0, 0, NewBitmap.Width, NewBitmap.Height)
        ' The whole tiled area is drawn onto the whole image, so the tiling scales by Width /
        ' NewWidth, 1600 / 1000 = 1.6 in the example above. A smaller xCanvasSize therefore gives
        ' a finer grain.
        DestRect = New Rectangle(0, 0, Width, Height)

        ' Takes the shared Graphics, disposing any earlier one, and alpha-blends the overlay onto
        ' this bitmap.
        DrawArea = [Graphics](True)
        DrawArea.DrawImage(NewBitmap, DestRect, SourceRect, GraphicsUnit.Pixel)
        DrawArea.Dispose()
        NewBitmap.Dispose()
    End Sub

    ''' <summary>
    ''' Posterises by brightness. Channel totals from 0 to 765 are split into bands, and each pixel
    ''' is rescaled so that its total lands on its band's mapped value. xCartoonColorDepth sets the
    ''' band width, and xCartoonVariation widens the first band, which maps to black.
    ''' </summary>
    Public Sub Cartoon(ByVal xCartoonColorDepth As Integer, ByVal xCartoonVariation As Double, ByVal xBrightness As Double, ByVal xContrast As Double)
        Dim iColor As Integer

        Dim BandStart As Integer
        Dim Ratio As Double
        Dim ColorPointerList(765) As Integer
        Dim ColorInterval As Double
        Dim Variation As Double
        Dim iReg As Integer
        Dim CartooningTotal As Integer
        Dim CartooningTotalGreater As Integer

        ' Example: depth 5 gives an interval of 153, and variation 0.5 gives 76. Totals 0–76 map
        ' to 0, then 77–230 map to 77, 231–384 to 231, 385–538 to 385, 539–692 to 539, and 693–765
        ' to 765.
        ColorInterval = 765 / xCartoonColorDepth
        Variation = xCartoonVariation * (ColorInterval - 1)

        For iReg = 0 To Variation
            ColorPointerList(iReg) = 0
        Next

        ' After the loop the counter is one past Variation, so the first band starts right after
        ' the black range.
        BandStart = iReg

        While BandStart + ColorInterval <= 765
            iColor = BandStart
            For iReg = BandStart To BandStart + ColorInterval
                ColorPointerList(iReg) = iColor
            Next
            BandStart = iReg
        End While

        ' Totals past the last full band map to 765, so those pixels become white.
        For iReg = BandStart To 765
            ColorPointerList(iReg) = 765
        Next

        ' The colour settings run before the posterising pass and end with pixel access off, so it
        ' can be turned on again here.
        ApplyColorSettings(xBrightness, xContrast)
        PixelAccessEnabled = True

        For iReg = 0 To UBound(ImageBytes) - 4 Step 4
            CartooningTotal = CInt(ImageBytes(iReg)) + ImageBytes(iReg + 1) + ImageBytes(iReg + 2)
            CartooningTotalGreater = ColorPointerList(CartooningTotal)

            ' Darkens by scaling the channels by band start / total; for example, total 300 in
            ' band 231 gives 0.77. Totals in the first band map to 0, so those pixels turn black.
            If CartooningTotal > CartooningTotalGreater Then
                Ratio = ColorPointerList(CartooningTotal) / CartooningTotal
                ImageBytes(iReg) = ImageBytes(iReg) * Ratio
                ImageBytes(iReg + 1) = ImageBytes(iReg + 1) * Ratio
                ImageBytes(iReg + 2) = ImageBytes(iReg + 2) * Ratio
            ElseIf CartooningTotal < CartooningTotalGreater Then
                Ratio = (765 - CartooningTotalGreater) / (765 - CartooningTotal)
                ImageBytes(iReg) = 255 - (Ratio * (255 - ImageBytes(iReg)))
                ImageBytes(iReg + 1) = 255 - (Ratio * (255 - ImageBytes(iReg + 1)))
                ImageBytes(iReg + 2) = 255 - (Ratio * (255 - ImageBytes(iReg + 2)))
            End If
        Next

        PixelAccessEnabled = False
    End Sub

    'convert the given number into a different number (for color manipulation purposes)...
    Private Function FromNumToNum(ByVal NumFrom As Integer, ByVal NumTo As Integer, ByVal xFactor As Double) As Integer
        ' Moves NumFrom xFactor of the way toward NumTo; factor 0 returns NumFrom and 1 returns
        ' NumTo. The Double result is converted to Integer with banker's rounding; for example,
        ' (100, 0, 0.5) gives 50.
        Return NumFrom + (xFactor * (NumTo - NumFrom))
    End Function
End Class
