''' <summary>
''' Draws a horizontal slider: a triangle thumb dragged along a strip, with a value from 0 to 1
''' equal to the thumb's left edge divided by MaxPos. The strip shows either a gradient between two
''' colors, whose blend at the value the Color property returns, or a gray scale with tick lines.
''' SetSizes lays out the header, thumb, strip and end labels, then redraws the strip, and runs on
''' every resize and header change. The mouse handlers drag the thumb, raising ValueChanged while it
''' moves and ValueSet on release. With StickyMiddle on, the thumb snaps to the centre and turns
''' blue until dragged clear.
''' </summary>
Public Class ctlSlider
    Public Event ValueChanged()
    Public Event ValueSet()

    ''' <summary>
    ''' Drag state is set on MouseDown and cleared on MouseUp, and OrigLeft holds the grab point's X
    ''' within the thumb.
    ''' </summary>
    Dim MouseIsDown As Boolean
    Dim OrigLeft As Integer
    Dim TriangleLeft As Integer
    Dim MaxPos As Integer
    Dim c_FromColor As Color
    Dim c_ToColor As Color
    ''' <summary>
    ''' Position as a fraction of MaxPos; dragging keeps it within 0 to 1, but the Value setter
    ''' stores any number unchanged.
    ''' </summary>
    Dim c_Value As Double
    Dim c_IsColorSlider As Boolean
    Dim c_StickyMiddle As Boolean

    ''' <summary>
    ''' True while the thumb is held at the centre; a drag must then move more than StickGap pixels
    ''' from the centre to free it.
    ''' </summary>
    Private Stuck As Boolean
    Private Const StickGap As Integer = 5

    Public Property LabelLeft() As String
        Get
            LabelLeft = Label1.Text
        End Get
        Set(ByVal NewLabel As String)
            Label1.Text = NewLabel
        End Set
    End Property

    Public Property LabelRight() As String
        Get
            LabelRight = Label2.Text
        End Get
        Set(ByVal NewLabel As String)
            Label2.Text = NewLabel
            ' Keeps the right label's right edge on the strip's right edge.
            Label2.Left = PicBoxRange.Right - Label2.Width
        End Set
    End Property

    Public Property LabelHeader() As String
        Get
            LabelHeader = Label3.Text
        End Get
        Set(ByVal NewLabel As String)
            Label3.Text = NewLabel
            ' Relayout is needed because an empty header puts the thumb at the top instead of
            ' below the header.
            SetSizes()
        End Set
    End Property

    Public Property IsColorSlider() As Boolean
        Get
            IsColorSlider = c_IsColorSlider
        End Get
        Set(ByVal NewValue As Boolean)
            c_IsColorSlider = NewValue
            If NewValue Then
                SetColorRange(c_FromColor, c_ToColor)
            Else
                SetScaleRange()
            End If
        End Set
    End Property

    Public Property ColorFrom() As Color
        Get
            ColorFrom = c_FromColor
        End Get
        Set(ByVal NewValue As Color)
            c_FromColor = NewValue
            If c_IsColorSlider Then
                SetColorRange(c_FromColor, c_ToColor)
            End If
        End Set
    End Property

    Public Property ColorTo() As Color
        Get
            ColorTo = c_ToColor
        End Get
        Set(ByVal NewValue As Color)
            c_ToColor = NewValue
            If c_IsColorSlider Then
                SetColorRange(c_FromColor, c_ToColor)
            End If
        End Set
    End Property

    Public Property Value() As Double
        Get
            Value = c_Value
        End Get
        Set(ByVal NewValue As Double)
            c_Value = NewValue
            ' Moves the thumb without raising any event; e.g. MaxPos 180 and value 0.5 give Left
            ' 90.
            PicBoxTriangle.Left = CInt(c_Value * MaxPos)
        End Set
    End Property

    Public ReadOnly Property Color() As Color
        Get
            ' Passes the stored colors and value to FromColorToColor, whether or not the slider is
            ' in color mode.
            Color = FromColorToColor(c_FromColor, c_ToColor, c_Value)
        End Get
    End Property

    Public Property StickyMiddle() As Boolean
        Get
            StickyMiddle = c_StickyMiddle
        End Get

        Set(ByVal NewValue As Boolean)
            c_StickyMiddle = NewValue
            If c_StickyMiddle Then
                DrawTriangle(Pens.Blue)
            Else
                DrawTriangle(Pens.Black)
            End If
            ' A thumb already at exactly 0.5 becomes stuck, or unstuck, together with the flag.
            If c_Value = 0.5 Then
                Stuck = c_StickyMiddle
            End If
        End Set
    End Property

    Public Sub SetColorRange(ByRef xFromColor As Color, ByRef xToColor As Color)
        Dim bmP As New Bitmap(PicBoxRange.Width, PicBoxRange.Height)
        Dim gr As Graphics
        c_FromColor = xFromColor
        c_ToColor = xToColor

        ' The gradient runs left to right across the full strip width, along its vertical middle.
        Dim xBrush As New Drawing2D.LinearGradientBrush(New PointF(0, CInt(bmP.Height / 2)), New PointF(bmP.Width, CInt(bmP.Height / 2)), xFromColor, xToColor)
        gr = Graphics.FromImage(bmP)
        gr.FillRectangle(xBrush, 0, 0, bmP.Width, bmP.Height)
        xBrush.Dispose()
        ' A black centre line marks the sticky position.
        If c_StickyMiddle Then
            gr.DrawLine(Pens.Black, CSng(bmP.Width / 2), 0, CSng(bmP.Width / 2), bmP.Height)
        End If
        gr.Dispose()
        ' The previous image is disposed before it is replaced, so each redraw does not keep the
        ' old bitmap.
        If PicBoxRange.Image IsNot Nothing Then PicBoxRange.Image.Dispose()
        PicBoxRange.Image = bmP
    End Sub

    Private Sub SetScaleRange()
        Dim bmP As New Bitmap(PicBoxRange.Width, PicBoxRange.Height)
        Dim x As Integer
        Dim gr As Graphics

        gr = Graphics.FromImage(bmP)
        gr.FillRectangle(Brushes.DarkGray, 0, 0, bmP.Width, bmP.Height)
        x = bmP.Height
        ' Tick lines are one strip height apart, starting one height in; e.g. a 200 by 10 strip
        ' gets lines at 10, 20, up to 190.
        Do While x < bmP.Width
            gr.DrawLine(Pens.LightGray, x, 0, x, bmP.Height)
            x = x + bmP.Height
        Loop
        If c_StickyMiddle Then
            gr.DrawLine(Pens.Black, CSng(bmP.Width / 2), 0, CSng(bmP.Width / 2), bmP.Height)
        End If
        gr.Dispose()
        If PicBoxRange.Image IsNot Nothing Then PicBoxRange.Image.Dispose()
        PicBoxRange.Image = bmP
    End Sub

    Private Sub DrawTriangle(ByRef TriangleColor As Pen)
        Dim triw As Integer = PicBoxTriangle.ClientRectangle.Width
        ' The bitmap height is half the thumb width, and the thumb's picture box is resized to
        ' match.
        Dim bmpTriangle As New Bitmap(triw, CInt(PicBoxTriangle.ClientRectangle.Width / 2))
        Dim grTrian As Graphics = Graphics.FromImage(bmpTriangle)
        Dim aLineWidth As Integer
        Dim aX As Integer
        Dim y As Integer

        grTrian.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        PicBoxTriangle.Height = bmpTriangle.Height
        aLineWidth = 1
        aX = CInt(bmpTriangle.Width / 2 - 1)
        y = bmpTriangle.Height - 1

        ' Rows are drawn bottom up, from a short line at the centre that widens by 2 each row, so
        ' the apex points down at the strip; e.g. width 20 gives height 10, a bottom row from 9 to
        ' 10 and a top row from 0 to 19.
        Do While y >= 0

            grTrian.DrawLine(TriangleColor, aX, y, aX + aLineWidth, y)
            aX = aX - 1
            aLineWidth = aLineWidth + 2
            y = y - 1
        Loop
        grTrian.Dispose()
        If PicBoxTriangle.Image IsNot Nothing Then PicBoxTriangle.Image.Dispose()
        PicBoxTriangle.Image = bmpTriangle
    End Sub

    Private Sub SetSizes()

        ' MaxPos equals the strip width, and the strip starts half a thumb in, so the thumb's
        ' centre sits over the point on the strip that matches the value.
        MaxPos = Me.ClientRectangle.Width - PicBoxTriangle.Width
        Label3.Left = 0
        Label3.Width = Me.Width
        Label3.Top = 0
        PicBoxRange.Left = PicBoxTriangle.Width / 2
        PicBoxRange.Width = Me.ClientRectangle.Width - PicBoxTriangle.Width
        If c_IsColorSlider Then
            SetColorRange(c_FromColor, c_ToColor)
        Else
            SetScaleRange()
        End If
        Label1.Left = PicBoxRange.Left
        Label2.Left = PicBoxRange.Right - Label2.Width
        ' Layout runs top to bottom: header, then thumb 2 pixels below it, strip 2 below the
        ' thumb, end labels 1 below the strip, and the control's height ends at the labels.
        If Label3.Text = "" Then
            PicBoxTriangle.Top = 0
        Else
            PicBoxTriangle.Top = Label3.Bottom + 2
        End If
        PicBoxTriangle.Left = c_Value * MaxPos
        PicBoxRange.Top = PicBoxTriangle.Bottom + 2
        Label1.Top = PicBoxRange.Bottom + 1
        Label2.Top = Label1.Top
        Me.Height = Label1.Bottom


    End Sub

    Private Sub ctlSlider_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        MouseIsDown = False
        ' The IsColorSlider setter draws a gradient from whatever colors are held at that moment,
        ' so the strip is redrawn once black and white are set.
        IsColorSlider = True
        c_FromColor = Color.Black
        c_ToColor = Color.White
        SetColorRange(c_FromColor, c_ToColor)
        SetSizes()
        c_Value = 0.5

    End Sub

    Private Sub ctlSlider_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetSizes()
    End Sub

    Private Sub PicBoxTriangle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxTriangle.MouseDown
        If MouseIsDown = False Then
            ' e.X is relative to the thumb, so this records where on the thumb the drag started.
            OrigLeft = e.X
            TriangleLeft = PicBoxTriangle.Left
            MouseIsDown = True
        End If
    End Sub

    Private Sub PicBoxTriangle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxTriangle.MouseMove
        Dim NewPos As Integer
        Dim NewValue As Double

        If MouseIsDown Then
            ' Each move shifts the thumb by the mouse's offset from the grab point, then clamps
            ' the result to 0 through MaxPos.
            NewPos = PicBoxTriangle.Left + e.X - OrigLeft
            If NewPos < 0 Then NewPos = 0
            If NewPos > MaxPos Then NewPos = MaxPos
            ' The thumb moves unless it is stuck at a sticky centre and still within StickGap of
            ' it; e.g. strip width 180 keeps it stuck for positions 85 through 95.
            If StickyMiddle = False Or Stuck = False Or NewPos > PicBoxRange.Width / 2 + StickGap Or NewPos < PicBoxRange.Width / 2 - StickGap Then
                PicBoxTriangle.Left = NewPos
                NewValue = NewPos / MaxPos
                If NewValue <> c_Value Then
                    c_Value = NewValue
                    RaiseEvent ValueChanged()
                End If
                ' Leaving the centre restores the black thumb.
                If Stuck Then
                    DrawTriangle(Pens.Black)
                    Stuck = False
                End If

            End If
            If Stuck = False And StickyMiddle Then
                ' The snap window is narrower than the release gap; e.g. width 180 snaps positions
                ' 88 to 91 onto 90 and sets the value to exactly 0.5.
                If NewPos >= CInt(PicBoxRange.Width / 2) - 2 And NewPos < CInt(PicBoxRange.Width / 2) + 2 Then
                    NewPos = PicBoxRange.Width / 2
                    DrawTriangle(Pens.Blue)
                    PicBoxTriangle.Left = NewPos
                    Stuck = True
                    If c_Value <> 0.5 Then
                        c_Value = 0.5
                        RaiseEvent ValueChanged()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PicBoxTriangle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxTriangle.MouseUp
        ' ValueSet fires on every release, even when the value did not change.
        MouseIsDown = False
        RaiseEvent ValueSet()
    End Sub
End Class
