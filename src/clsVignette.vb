' Builds a vignette border as a 32-bit ARGB bitmap and publishes it through VignetteImage.
' UpdateVignette sizes the ring band and the corner from Thickness, Curve and the dimensions.
' GetSquareVignette then draws rectangular rings whose alpha falls inward. When Curve is nonzero,
' GetCorner draws one curved corner, which is stamped, mirrored, over all four corners. In image
' mode only the border's alpha is copied onto a clone of the backlay; otherwise the coloured
' border itself becomes the image. Every setter raises a shared dirty flag, and reading
' VignetteImage rebuilds only when that flag is set.
Option Explicit On
Option Infer On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math

Public Class clsVignette

    ''' <summary>
    ''' Source picture for image mode; its colours are kept and only its alpha is replaced by the
    ''' border's.
    ''' </summary>
    Private m_VignetteBacklay As PixelMap
    Private m_VignetteImage As PixelMap
    Private m_VignetteWidth As Integer
    Private m_VignetteHeight As Integer
    Private m_VignetteColor As Color
    ''' <summary>
    ''' Ring band width as a fraction of half the shorter side; the resulting band is never below 3
    ''' pixels.
    ''' </summary>
    Private m_Thickness As Double
    ''' <summary>
    ''' Corner size as a fraction of half the longer side; 0 gives plain square rings with no curved
    ''' corners.
    ''' </summary>
    Private m_Curve As Double
    ''' <summary>
    ''' Dirty flag set by every setter and cleared by the VignetteImage getter, so repeated reads
    ''' after one change rebuild once.
    ''' </summary>
    Private HasChanged As Boolean
    ''' <summary>
    ''' Chooses the output of UpdateVignette: whichever of VignetteBacklay or VignetteColor was set
    ''' last decides it.
    ''' </summary>
    Public IsImage As Boolean = False
    Public ReadOnly Property VignetteImage() As PixelMap
        Get
            ' HasChanged starts False, so before any setter runs this returns the empty map made
            ' in New without building anything.
            If HasChanged = True Then
                Call UpdateVignette()
            End If
            HasChanged = False
            Return m_VignetteImage
        End Get
    End Property
    Public Property VignetteBacklay() As PixelMap
        Get
            Return m_VignetteBacklay
        End Get
        Set(ByVal value As PixelMap)
            m_VignetteBacklay = value
            IsImage = True
            HasChanged = True
        End Set
    End Property
    Public Property VignetteWidth() As Integer
        Get
            Return m_VignetteWidth
        End Get
        Set(ByVal value As Integer)
            HasChanged = True
            m_VignetteWidth = value
        End Set
    End Property
    Public Property VignetteHeight() As Integer
        Get
            Return m_VignetteHeight
        End Get
        Set(ByVal value As Integer)
            HasChanged = True
            m_VignetteHeight = value
        End Set
    End Property
    Public Property VignetteColor() As Color
        Get
            Return m_VignetteColor
        End Get
        Set(ByVal value As Color)
            HasChanged = True
            IsImage = False
            m_VignetteColor = value
        End Set
    End Property
    Public Property Curve() As Double
        Get
            Return m_Curve
        End Get
        Set(ByVal value As Double)
            HasChanged = True
            m_Curve = value
        End Set
    End Property
    Public Property Thickness() As Double
        Get
            Return m_Thickness
        End Get
        Set(ByVal value As Double)
            HasChanged = True
            m_Thickness = value
        End Set
    End Property
    ''' <summary>
    ''' Draws the top-right corner piece: solid CornerColor outside a quarter-ellipse centred on the
    ''' corner's inner vertex, then a band inside it whose alpha steps from 255 down to
    ''' FinishOpacity over FadeWidth pixels, leaving the rest transparent. The flips in
    ''' UpdateVignette derive the other three corners from it.
    ''' </summary>
    Public Function GetCorner(ByVal RadialWidth As Integer, ByVal RadialHeight As Integer, ByVal FadeWidth As Integer, ByRef CornerColor As Color, ByRef FinishOpacity As Integer) As Bitmap
        Dim m_FillPen As Pen
        Dim Yset() As Integer

        m_FillPen = New Pen(CornerColor)

        ' Yset holds, per column, the lowest row painted so far; later passes only paint below it,
        ' so every pixel keeps the first and most opaque colour that reaches it.
        ReDim Yset(0 To RadialWidth - 1)
        GetCorner = New Bitmap(RadialWidth, RadialHeight, PixelFormat.Format32bppArgb)
        Dim m_PixelMap As PixelMap
        Dim m_NewColor As Color
        Dim m_VignetteGraphics As Graphics
        m_VignetteGraphics = Graphics.FromImage(GetCorner)
        m_VignetteGraphics.CompositingMode = CompositingMode.SourceCopy
        m_VignetteGraphics.InterpolationMode = InterpolationMode.Low
        m_VignetteGraphics.SmoothingMode = SmoothingMode.None
        Dim TopX As Double
        Dim xx, yy As Integer
        For xx = 0 To RadialWidth - 1 Step 1
            yy = GetYvalue(xx, RadialWidth - 1, 0, RadialHeight - 1)
            Yset(xx) = yy
            ' A column whose curve height is 0 gets its single top pixel set directly instead of a
            ' line with equal ends.
            If yy = 0 Then
                GetCorner.SetPixel(xx, 0, CornerColor)
            Else
                m_VignetteGraphics.DrawLine(m_FillPen, xx, 0, xx, yy)
            End If
        Next
        m_PixelMap = New PixelMap(GetCorner)
        m_PixelMap.PixelAccessEnabled = True

        ' Runs 256 - FinishOpacity passes, one per alpha value; none when FinishOpacity exceeds
        ' 255.
        For m_Opac As Integer = 255 To FinishOpacity Step -1
            m_NewColor = Color.FromArgb(m_Opac, CornerColor.R, CornerColor.G, CornerColor.B)
            m_FillPen.Color = m_NewColor
            ' TopX runs from 0 at full opacity to FadeWidth at FinishOpacity, so each step
            ' moves the curve inward as it fades. E.g. FadeWidth 60, FinishOpacity 0, alpha
            ' 128: TopX = 60 - (128 / 255) * 60, about 29.9.
            ' A corner with no fade (FinishOpacity 255) takes the one step at TopX 0.
            TopX = FadeWidth - ((m_Opac - FinishOpacity) / Max(255 - FinishOpacity, 1)) * FadeWidth
            For xx = 0 To RadialWidth - 1 Step 1
                ' The curve is shifted down by TopX and narrowed by TopX, so columns past its
                ' right end clamp to the bottom row. Example: RadialWidth 100, TopX 20 gives MaxX
                ' 79, so from column 79 on yy is RadialHeight - 1.
                yy = GetYvalue(xx, RadialWidth - TopX - 1, TopX - 0, RadialHeight - 1)
                If xx < 0 Then
                    xx = 0
                End If
                If yy < 0 Then
                    yy = 0
                End If
                If xx > RadialWidth - 1 Then
                    xx = RadialWidth - 1
                End If
                ' Once TopX exceeds the corner height, MinY lies below MaxY and the computed row
                ' lands past the bitmap, so it is pulled back to the last row.
                If yy > RadialHeight - 1 Then
                    yy = RadialHeight - 1
                End If
                If yy > Yset(xx) Then
                    For c As Integer = Yset(xx) + 1 To yy Step 1
                        m_PixelMap.SetPixel(xx, c, m_NewColor)
                    Next
                    Yset(xx) = yy
                End If
            Next
        Next
        m_VignetteGraphics.Dispose()
        m_FillPen.Dispose()
        ReDim Yset(0)
        m_PixelMap.PixelAccessEnabled = False
    End Function

    ''' <summary>
    ''' Samples a quarter-ellipse: CurrX / MaxX, clamped to 0..1, maps to a row from MinY to MaxY.
    ''' Example: MaxX 99, MinY 0, MaxY 49, CurrX 70 gives about 0.707; 1 - Sqrt(0.5) is 0.293, times
    ''' 49 is 14.4, returned as 14. A MaxX of 0 yields MinY.
    ''' </summary>
    Private Function GetYvalue(ByRef CurrX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double) As Integer
        Dim m_PercX As Double = If(CurrX = 0 Or MaxX = 0, 0, CurrX / MaxX)
        If m_PercX <= 0 Then
            m_PercX = 0
        End If
        If m_PercX >= 1 Then
            m_PercX = 1
        End If
        Return CInt((1 - Math.Sqrt((1 - (m_PercX * m_PercX)))) * (MaxY - MinY) + MinY)
    End Function

    ''' <summary>
    ''' Linear interpolation from FromNum to ToNum; CInt rounds halves to even, so 10, 20 and 0.25
    ''' give 12.5 and return 12.
    ''' </summary>
    Private Function FromNumToNum(ByRef FromNum As Integer, ByRef ToNum As Integer, ByRef Perc As Double) As Integer
        Return CInt(((ToNum - FromNum) * Perc) + FromNum)
    End Function

    ''' <summary>
    ''' Draws FadeWidth one-pixel rectangle outlines, each inset one pixel more than the last, so
    ''' the outermost edge is most opaque. A FadeWidth of 0 draws nothing and leaves a fully
    ''' transparent bitmap.
    ''' </summary>
    Public Function GetSquareVignette(ByVal SquareWidth As Integer, ByVal SquareHeight As Integer, ByVal FadeWidth As Integer, ByVal RingColor As Color) As Bitmap
        Dim m_FillPen As Pen = New Pen(RingColor)

        GetSquareVignette = New Bitmap(SquareWidth, SquareHeight, PixelFormat.Format32bppArgb)
        Dim m_VignetteGraphics As Graphics
        m_VignetteGraphics = Graphics.FromImage(GetSquareVignette)
        m_VignetteGraphics.InterpolationMode = InterpolationMode.Low
        m_VignetteGraphics.SmoothingMode = SmoothingMode.None
        Dim TopX As Integer
        ' Alpha drops by 255 / FadeWidth per ring, so 3 rings give 255, 170, 85. Inside the
        ' rings the bitmap stays transparent.
        Dim GradDiv As Double = 255 / FadeWidth
        For TopX = 0 To FadeWidth - 1
            m_FillPen.Color = Color.FromArgb(255 - TopX * GradDiv,
                                             RingColor.R, RingColor.G, RingColor.B)
            m_VignetteGraphics.DrawRectangle(m_FillPen, TopX, TopX, _
                  GetSquareVignette.Width - 1 - 2 * TopX, GetSquareVignette.Height - 1 - 2 * TopX)
        Next
        m_VignetteGraphics.Dispose()
        m_FillPen.Dispose()

    End Function


    ''' <summary>
    ''' Rebuilds m_VignetteImage from the current settings; the VignetteImage getter calls it when
    ''' dirty, and it can also be called directly.
    ''' </summary>
    Public Sub UpdateVignette()

        Dim m_VignetteSquare As Bitmap
        Dim m_Corner As Bitmap

        Dim m_VignetteApex As Integer
        Dim m_VignetteDepth As Integer

        Dim m_WidthLine As Integer
        Dim m_HeightLine As Integer
        Dim m_CornerAlpha As Integer
        ' Landscape takes the band width from the height and the corner width from the width;
        ' portrait and square swap the roles. Example: 400 by 200, Thickness 0.3, Curve 0.5 gives
        ' a band of 30 and an apex and depth of 100.
        If m_VignetteWidth > m_VignetteHeight Then
            m_WidthLine = CInt(m_Thickness * Floor(m_VignetteHeight / 2))
            If m_WidthLine < 3 Then
                m_WidthLine = 3
            End If
            m_VignetteApex = CInt(m_Curve * Floor(m_VignetteWidth / 2))
            m_VignetteDepth = m_VignetteApex
            If m_VignetteDepth > Floor(m_VignetteHeight / 2) Then
                m_VignetteDepth = CInt(Floor(m_VignetteHeight / 2))

            End If
            ' The corner's fade band is capped at the corner's shorter side so it fits inside the
            ' corner bitmap.
            m_HeightLine = CInt(IIf(m_WidthLine > m_VignetteDepth, m_VignetteDepth, m_WidthLine))
        Else
            m_WidthLine = CInt(m_Thickness * Floor(m_VignetteWidth / 2))
            If m_WidthLine < 3 Then
                m_WidthLine = 3
            End If
            m_VignetteDepth = CInt(m_Curve * Floor(m_VignetteHeight / 2))
            m_VignetteApex = m_VignetteDepth
            If m_VignetteApex > Floor(m_VignetteWidth / 2) Then
                m_VignetteApex = CInt(Floor(m_VignetteWidth / 2))
            End If
            m_HeightLine = CInt(IIf(m_WidthLine > m_VignetteApex, m_VignetteApex, m_WidthLine))
        End If

        ' With Curve 0 the rings alone form the border; otherwise the corner is kept at least 3
        ' pixels each way.
        If m_Curve = 0 Then
            m_VignetteSquare = GetSquareVignette(m_VignetteWidth, m_VignetteHeight, m_WidthLine, m_VignetteColor)
        Else
            If m_VignetteApex < 3 Then
                m_VignetteApex = 3
            End If
            If m_VignetteDepth < 3 Then
                m_VignetteDepth = 3
            End If
            m_VignetteSquare = GetSquareVignette(m_VignetteWidth, m_VignetteHeight, m_WidthLine, m_VignetteColor)

            Dim m_VignetteGraphics As Graphics = Graphics.FromImage(m_VignetteSquare)
            ' SourceCopy lets the corner's transparent pixels clear the square's rings there, so
            ' the hard square corner is replaced by the curve. Each copy is clipped to its corner,
            ' since Mono's SourceCopy otherwise clears the rest of the square too. Mono goes on
            ' drawing a bitmap as it was when first drawn, so each flip is made on a fresh copy.
            m_VignetteGraphics.CompositingMode = CompositingMode.SourceCopy
            ' When the corner band was capped, the corner fades only to the alpha the straight
            ' rings reach at that depth, so the two meet. Example: band 100, corner band 40: the
            ' rings are at 255 - 40 * 2.55 = 153 there, and CornerAlpha is 255 - 0.4 * 255 = 153.
            If m_WidthLine > m_HeightLine Then
                m_CornerAlpha = CInt(255 - (m_HeightLine / m_WidthLine) * 255)
            Else
                m_CornerAlpha = 0
            End If
            m_Corner = GetCorner(m_VignetteApex, m_VignetteDepth, m_HeightLine, m_VignetteColor, m_CornerAlpha)

            ' The corner is drawn unflipped at the top right; the three flips that follow move it
            ' to the top left, bottom left and bottom right in turn.
            m_VignetteGraphics.SetClip(New Rectangle(m_VignetteSquare.Width - m_Corner.Width, 0, m_Corner.Width, m_Corner.Height))
            m_VignetteGraphics.DrawImage(m_Corner, m_VignetteSquare.Width - m_Corner.Width, 0)
            m_Corner = CType(m_Corner.Clone, Bitmap)
            m_Corner.RotateFlip(RotateFlipType.RotateNoneFlipX)
            m_VignetteGraphics.SetClip(New Rectangle(0, 0, m_Corner.Width, m_Corner.Height))
            m_VignetteGraphics.DrawImage(m_Corner, 0, 0)
            m_Corner = CType(m_Corner.Clone, Bitmap)
            m_Corner.RotateFlip(RotateFlipType.RotateNoneFlipY)
            m_VignetteGraphics.SetClip(New Rectangle(0, m_VignetteSquare.Height - m_Corner.Height, m_Corner.Width, m_Corner.Height))
            m_VignetteGraphics.DrawImage(m_Corner, 0, m_VignetteSquare.Height - m_Corner.Height)
            m_Corner = CType(m_Corner.Clone, Bitmap)
            m_Corner.RotateFlip(RotateFlipType.RotateNoneFlipX)
            m_VignetteGraphics.SetClip(New Rectangle(m_VignetteSquare.Width - m_Corner.Width, m_VignetteSquare.Height - m_Corner.Height, m_Corner.Width, m_Corner.Height))
            m_VignetteGraphics.DrawImage(m_Corner, m_VignetteSquare.Width - m_Corner.Width, m_VignetteSquare.Height - m_Corner.Height)
            m_VignetteGraphics.Dispose()
            m_Corner.Dispose()
        End If
        ' Image mode keeps the backlay's colours and takes only the border's alpha, discarding the
        ' square's RGB.
        If IsImage = True Then

            Dim m_BorderAlpha As PixelMap = New PixelMap(m_VignetteSquare)
            Dim x, y As Integer
            m_BorderAlpha.PixelAccessEnabled = True
            m_VignetteImage.ReplaceBitmap(CType(m_VignetteBacklay.Bitmap.Clone, Bitmap))
            m_VignetteImage.PixelAccessEnabled = True
            ' Loops over VignetteWidth by VignetteHeight, so the backlay is expected to be at
            ' least that size.
            For x = 0 To m_VignetteWidth - 1
                For y = 0 To m_VignetteHeight - 1
                    m_VignetteImage.SetAlpha(x, y, m_BorderAlpha.GetAlpha(x, y))
                Next y
            Next x
            m_BorderAlpha.PixelAccessEnabled = False
            m_VignetteImage.PixelAccessEnabled = False
            m_VignetteSquare.Dispose()
            AddWatermark(m_VignetteImage)
            Return
        End If
        ' Colour mode hands the square bitmap itself to the image, so it is not disposed here.
        m_VignetteImage.ReplaceBitmap(m_VignetteSquare)
        AddWatermark(m_VignetteImage)
    End Sub


    ''' <summary>
    ''' Width and height start at 0 and must be set positive before the first build, since a Bitmap
    ''' cannot have a zero side; both maps are created here so ReplaceBitmap always has a target.
    ''' </summary>
    Public Sub New()

        m_VignetteColor = Color.White
        m_VignetteBacklay = New PixelMap
        m_VignetteImage = New PixelMap

    End Sub
End Class
