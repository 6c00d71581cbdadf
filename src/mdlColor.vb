' Color helpers that measure brightness as the R+G+B sum, move a color toward black or white to
' reach a target brightness, blend two colors, quantize brightness, replace alpha and draw the
' watermark. DecreaseColorDepth rounds brightness to a step and passes it to AdjustBrightness,
' which relies on Brightness. Both AddWatermark overloads use the shared WatermarkImage and
' WatermarkSize from mdlGlobals.
Option Strict On
Option Explicit On 

Imports System

Module mdlColor

    Public MainFromColor As System.Drawing.Color
    Public MainToColor As System.Drawing.Color
    Public DefaultBorderColor As System.Drawing.Color

    Public Function Brightness(ByRef xColor As System.Drawing.Color) As Integer
        'can range from 0 (black) to 765 (white)
        Return CInt(xColor.R) + xColor.G + xColor.B
    End Function

    ''' <summary>
    ''' To darken, every channel is scaled by target/current. To brighten, each channel's distance
    ''' to 255 is scaled by (765-target)/(765-current). Example: (200,100,50) has brightness 350,
    ''' and a target of 175 gives factor 0.5 and (100,50,25). For targets from 0 to 765 neither
    ''' divisor can be zero, and the result is always opaque.
    ''' </summary>
    Public Function AdjustBrightness(ByRef OrigColor As System.Drawing.Color, ByVal xBrightness As Integer) As System.Drawing.Color
        'assume that OrigColor has a range from (0, 0, 0) to (255, 255, 255)

        Dim Factor As Double
        Dim InitBrightness As Integer

        InitBrightness = Brightness(OrigColor)

        If InitBrightness > xBrightness Then
            Factor = xBrightness / InitBrightness
            Return Color.FromArgb(CInt(OrigColor.R * Factor), CInt(OrigColor.G * Factor), CInt(OrigColor.B * Factor))
        ElseIf InitBrightness < xBrightness Then
            Factor = (765 - xBrightness) / (765 - InitBrightness)
            Return Color.FromArgb(CInt(255 - Factor * (255 - OrigColor.R)), CInt(255 - Factor * (255 - OrigColor.G)), CInt(255 - Factor * (255 - OrigColor.B)))
        Else
            Return OrigColor
        End If

    End Function

    ''' <summary>
    ''' Moves each channel linearly by xFactor of the way toward TargetColor, so 0 gives FromColor's
    ''' RGB and 1 gives TargetColor's. Factors outside 0 to 1 can push a channel past 0..255, which
    ''' FromArgb rejects.
    ''' </summary>
    Public Function FromColorToColor(ByRef FromColor As System.Drawing.Color, ByVal TargetColor As System.Drawing.Color, ByVal xFactor As Double) As System.Drawing.Color
        Dim RedDif As Integer = CInt(TargetColor.R) - FromColor.R
        Dim GreenDif As Integer = CInt(TargetColor.G) - FromColor.G
        Dim BlueDif As Integer = CInt(TargetColor.B) - FromColor.B

        Return Color.FromArgb(CInt(FromColor.R + (xFactor * RedDif)), CInt(FromColor.G + (xFactor * GreenDif)), CInt(FromColor.B + (xFactor * BlueDif)))
    End Function

    Public Function DecreaseColorDepth(ByRef OrigCol As System.Drawing.Color, ByRef ColDepth As Integer) As System.Drawing.Color
        'maps the original color to a new color, depending on the desried color depth
        If ColDepth < 1 Then
            MsgBox("Col depth must be >=1")
            Return Color.Black
        End If

        ' The step is rounded to a whole number. With ColDepth 4 the step is 191, so brightness
        ' 350 rounds to 2 steps, which is 382.
        Dim StepSize As Double = CInt(765 / ColDepth)
        Dim BrightnessFactor As Integer = CInt(Math.Round(Brightness(OrigCol) / StepSize) * StepSize)

        ' A step that was rounded up can overshoot. ColDepth 11 gives step 70, and white (765)
        ' rounds to 11 steps, which is 770.
        If BrightnessFactor > 765 Then BrightnessFactor = 765

        Return AdjustBrightness(OrigCol, BrightnessFactor)

    End Function

    ''' <summary>
    ''' Replaces alpha with Opacity on every pixel that is not fully transparent and keeps its RGB.
    ''' Fully transparent pixels stay untouched, and Opacity must lie in 0..255.
    ''' </summary>
    Public Sub MakeSemiTransparent(ByRef xImage As System.Drawing.Bitmap, ByVal Opacity As Integer)
        Dim xPix As Color
        Dim x As Integer
        Dim y As Integer

        For x = 0 To xImage.Width - 1
            For y = 0 To xImage.Height - 1
                xPix = xImage.GetPixel(x, y)
                If xPix.A > 0 Then
                    xImage.SetPixel(x, y, Color.FromArgb(Opacity, xPix.R, xPix.G, xPix.B))
                End If
            Next y
        Next x

    End Sub

    ''' <summary>
    ''' Fits the watermark into a box of WatermarkSize of the image's width and height, keeps its
    ''' aspect ratio, and centres it. Example: for a 1000x500 image and a 400x100 watermark, W=200
    ''' and H=50, drawn at (400,225).
    ''' </summary>
    Public Sub AddWatermark(ByRef xImage As PixelMap)

        ' Drawing is skipped when the stored value, compared case-insensitively, equals RegCode or
        ' "t" followed by RegCode.
        If (GetSetting("PhotFin", "rg", "cd", "").ToLower = RegCode.ToString.ToLower) Or (GetSetting("PhotFin", "rg", "cd", "").ToLower = "t" & RegCode.ToString.ToLower) Then
            Exit Sub
        End If

        Dim g As Graphics = xImage.Graphics(False)
        Dim locW As Integer
        Dim locH As Integer
        Dim W As Integer = CInt(xImage.Width * WatermarkSize)
        Dim H As Integer = CInt(W / (WatermarkImage.Width / WatermarkImage.Height))

        ' A tall watermark can exceed the height limit, so height is capped and width is
        ' recomputed. Example: for a 1000x500 image and a 100x400 watermark, W=200 gives H=800,
        ' which is capped to 100, so W becomes 25.
        If H > (xImage.Height * WatermarkSize) Then
            H = CInt(xImage.Height * WatermarkSize)
            W = CInt(H * (WatermarkImage.Width / WatermarkImage.Height))
        End If

        locW = CInt((xImage.Width - W) / 2)
        locH = CInt((xImage.Height - H) / 2)

        g.DrawImage(WatermarkImage.Bitmap, locW, locH, W, H)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same sizing and centring as the PixelMap overload, but draws straight onto the
    ''' Bitmap with high-quality bicubic scaling.
    ''' </summary>
    Public Sub AddWatermark(ByRef xImage As System.Drawing.Bitmap)

        If (GetSetting("PhotFin", "rg", "cd", "").ToLower = RegCode.ToString.ToLower) Or (GetSetting("PhotFin", "rg", "cd", "").ToLower = "t" & RegCode.ToString.ToLower) Then
            Exit Sub
        End If

        Dim g As Graphics = Graphics.FromImage(xImage)
        g.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        Dim locW As Integer
        Dim locH As Integer
        Dim W As Integer = CInt(xImage.Width * WatermarkSize)
        Dim H As Integer = CInt(W / (WatermarkImage.Width / WatermarkImage.Height))

        If H > (xImage.Height * WatermarkSize) Then
            H = CInt(xImage.Height * WatermarkSize)
            W = CInt(H * (WatermarkImage.Width / WatermarkImage.Height))
        End If

        locW = CInt((xImage.Width - W) / 2)
        locH = CInt((xImage.Height - H) / 2)

        g.DrawImage(WatermarkImage.Bitmap, locW, locH, W, H)
        g.Dispose()
    End Sub

End Module
