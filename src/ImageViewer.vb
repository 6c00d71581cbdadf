''' <summary>
''' A WinForms user control that shows a picture inside a bordered frame and lets the user zoom, pan
''' and apply tone effects, then produces a full-resolution copy of exactly what is shown. The
''' caller's PixelMap is kept as the master, and a scaled and effect-processed ReducedImage is made
''' from it. DrawImage copies a display-sized window of that reduced image, centred on CentrePoint,
''' into DisplayImage, which is PictureBox1's image, inside Panel1, whose background is the border.
''' Every setting change re-runs the same chain, SetBorder then GetReducedImage then DrawImage then
''' PositionPictureBox then SetCursor, because each step reads the sizes the step before it stored.
''' GetFullSizeImage maps the visible window back onto the master to build the exported picture.
''' </summary>
Public Class ImageViewer

    Dim tmpImage As Bitmap
    Dim tmpImageG As Graphics
    ''' <summary>
    ''' Builds the vignette overlay laid over the display-sized picture when the border is on.
    ''' SetBorder keeps its size equal to DisplayWidth by DisplayHeight.
    ''' </summary>
    Public Vignette As clsVignette
    ''' <summary>
    ''' A second vignette used only by GetFullSizeImage at export resolution. It copies Curve and
    ''' Thickness from Vignette so the export matches the screen.
    ''' </summary>
    Dim LargeVignette As New clsVignette
    ''' <summary>
    ''' Size in pixels of the whole framed area (picture plus border on both sides), worked out by
    ''' SetBorder and read by PositionPictureBox, the resize handlers and GetFullSizeImage.
    ''' </summary>
    Public OverallImageWidth As Integer
    Public OverallImageHeight As Integer
    ''' <summary>
    ''' Largest scale factor: GetReducedImage computes Zoom*(MaxZoom-1)+1, so a Zoom of 0 gives 1
    ''' and a Zoom of 1 gives 4.
    ''' </summary>
    Const MaxZoom As Integer = 4
    ''' <summary>
    ''' BorderPerc is multiplied by this before the border-size formulas, so a BorderPerc of 1 asks
    ''' for 40% of the framed area to be border.
    ''' </summary>
    Const MaxBorder As Double = 0.4

    ''' <summary>
    ''' Raised by SetCursor to tell the host whether dragging the picture can move it.
    ''' </summary>
    Public Event CanMove(ByVal Moveable As Boolean)

    ''' <summary>
    ''' The caller's image at full size. It is the source for every reduced image and for the
    ''' export.
    ''' </summary>
    Dim m_MasterImage As PixelMap
    ''' <summary>
    ''' The master redrawn at zoom scale with the current effect applied. It is always at least
    ''' DisplayWidth by DisplayHeight, so DrawImage can cut a full window from it.
    ''' </summary>
    Dim ReducedImage As PixelMap
    ''' <summary>
    ''' The bitmap PictureBox1 shows; g draws into it, so painting g changes the visible picture
    ''' once PictureBox1 is refreshed.
    ''' </summary>
    Dim DisplayImage As PixelMap
    ''' <summary>
    ''' Border thickness on each side in screen pixels; the framed area is DisplayWidth +
    ''' 2*BorderPixels wide.
    ''' </summary>
    Dim BorderPixels As Integer
    ''' <summary>
    ''' Size of the picture area inside the border, the window size cut from ReducedImage.
    ''' </summary>
    Dim DisplayWidth As Integer
    Dim DisplayHeight As Integer

    ''' <summary>
    ''' When True the border comes from Border_Image scaled by GetBorderImage; otherwise
    ''' Border_Color fills it.
    ''' </summary>
    Public Border_IsImage As Boolean
    Public Border_Image As PixelMap
    ''' <summary>
    ''' Passed unchanged to GetBorderImage with each requested border size.
    ''' </summary>
    Public Border_AlignPrefix As String
    Public Border_Color As Color

    ''' <summary>
    ''' Mouse position and CentrePoint captured at the start of a drag; MouseMove offsets from
    ''' these, so the drag does not build up rounding drift.
    ''' </summary>
    Dim OrigMouseX As Integer
    Dim OrigMouseY As Integer
    Dim OrigCentrePoint As Point
    ''' <summary>
    ''' Stops a second MouseDown from resetting the drag origin before MouseUp.
    ''' </summary>
    Dim MouseIsDown As Boolean

    ''' <summary>
    ''' Kept as given by the caller and only used through the scale formula with MaxZoom.
    ''' </summary>
    Dim m_Zoom As Double
    ''' <summary>
    ''' Zero means keep the master's own shape; any other value is the forced width/height of the
    ''' framed area.
    ''' </summary>
    Dim m_AspectRatio As Double
    Dim m_Border As Boolean
    ''' <summary>
    ''' Multiplied by MaxBorder before use.
    ''' </summary>
    Dim m_BorderPerc As Double
    ''' <summary>
    ''' Point in ReducedImage coordinates that should appear at the middle of the display.
    ''' GetReducedImage rescales it whenever the reduced size changes.
    ''' </summary>
    Dim CentrePoint As Point
    ''' <summary>
    ''' Graphics for DisplayImage. SetBorder replaces it each time it gives DisplayImage a new
    ''' bitmap.
    ''' </summary>
    Dim g As Graphics

    ''' <summary>
    ''' The effect settings below are read only by ProcessEffect; each setter re-renders through
    ''' EffectChanged.
    ''' </summary>
    Dim m_EffectName As String
    Dim m_SepiaColor As Color
    Dim m_SepiaStrength As Double
    Dim m_Brightness As Double
    Dim m_Contrast As Double
    Dim m_CanvasSize As Double
    Dim m_CanvasStrength As Double
    Dim m_CartoonColorDepth As Integer
    Dim m_CartoonVariation As Double

    ''' <summary>
    ''' Takes the new image and lays everything out from scratch. GetReducedImage(True) re-centres
    ''' the view, so a new picture always opens centred. m_MasterImage holds the same object the
    ''' caller passed in, not a copy.
    ''' </summary>
    Public Sub SetMasterImage(ByRef xImage As PixelMap)
        If xImage Is Nothing = False Then
            If m_MasterImage Is Nothing Then
            Else
                ' The old master and reduced bitmaps are released before the new image is checked.
                m_MasterImage.DisposeBitmap()
            End If
            If ReducedImage Is Nothing Then
            Else
                ReducedImage.DisposeBitmap()
            End If
            If xImage.Bitmap Is Nothing = False Then
                m_MasterImage = xImage
                ' SetBorder must run before GetReducedImage, because the reduced size is derived
                ' from the DisplayWidth and DisplayHeight it stores.
                SetBorder()
                GetReducedImage(True)
                DrawImage()
                PositionPictureBox()
                ' The panel is shown only once a picture with a bitmap is in place.
                Panel1.Visible = True
                SetCursor()
            End If
        End If
    End Sub

    Public ReadOnly Property MasterImage() As PixelMap
        Get
            Return m_MasterImage
        End Get
    End Property

    Public Property Zoom() As Double
        Get
            Return m_Zoom
        End Get
        Set(ByVal Value As Double)
            ' Zoom does not change the frame geometry, so SetBorder is skipped and only the
            ' reduced image is rebuilt. The current centre is kept in proportion.
            m_Zoom = Value
            GetReducedImage()
            DrawImage()
            PositionPictureBox()
            SetCursor()
        End Set
    End Property

    Public Property AspectRatio() As Double
        Get
            Return m_AspectRatio
        End Get
        Set(ByVal Value As Double)
            ' Aspect ratio, border on/off and border percentage all change the display size, so
            ' these setters start the chain at SetBorder.
            m_AspectRatio = Value
            SetBorder()
            GetReducedImage()
            DrawImage()
            PositionPictureBox()
            SetCursor()
        End Set
    End Property

    Public Property Border() As Boolean
        Get
            Return m_Border
        End Get
        Set(ByVal Value As Boolean)
            m_Border = Value
            SetBorder()
            GetReducedImage()
            DrawImage()
            PositionPictureBox()
            SetCursor()
        End Set
    End Property

    Public Property BorderPerc() As Double
        Get
            Return m_BorderPerc
        End Get
        Set(ByVal Value As Double)
            m_BorderPerc = Value
            SetBorder()
            GetReducedImage()
            DrawImage()
            PositionPictureBox()
            SetCursor()
        End Set
    End Property

    Public Property EffectName() As String
        Get
            Return m_EffectName
        End Get
        Set(ByVal Value As String)
            ' Effect settings leave the layout alone; EffectChanged rebuilds and redraws the
            ' reduced image only.
            m_EffectName = Value
            EffectChanged()
        End Set
    End Property

    Public Property Brightness() As Double
        Get
            Return m_Brightness
        End Get
        Set(ByVal Value As Double)
            m_Brightness = Value
            EffectChanged()
        End Set
    End Property

    Public Property SepiaColor() As Color
        Get
            Return m_SepiaColor
        End Get
        Set(ByVal Value As Color)
            m_SepiaColor = Value
            EffectChanged()
        End Set
    End Property

    Public Property SepiaStrength() As Double
        Get
            Return m_SepiaStrength
        End Get
        Set(ByVal Value As Double)
            m_SepiaStrength = Value
            EffectChanged()
        End Set
    End Property

    Public Property Contrast() As Double
        Get
            Return m_Contrast
        End Get
        Set(ByVal Value As Double)
            m_Contrast = Value
            EffectChanged()
        End Set
    End Property

    Public Property CanvasSize() As Double
        Get
            Return m_CanvasSize
        End Get
        Set(ByVal Value As Double)
            m_CanvasSize = Value
            EffectChanged()
        End Set
    End Property

    Public Property CanvasStrength() As Double
        Get
            Return m_CanvasStrength
        End Get
        Set(ByVal Value As Double)
            m_CanvasStrength = Value
            EffectChanged()
        End Set
    End Property

    Public Property CartoonColorDepth() As Integer
        Get
            Return m_CartoonColorDepth
        End Get
        Set(ByVal Value As Integer)
            m_CartoonColorDepth = Value
            EffectChanged()
        End Set
    End Property

    Public Property CartoonVariation() As Double
        Get
            Return m_CartoonVariation
        End Get
        Set(ByVal Value As Double)
            m_CartoonVariation = Value
            EffectChanged()
        End Set
    End Property

    '''<summary>
    ''' Refresh the control after the host window has been resized.
    '''</summary>
    '''<remarks>
    ''' Call this sub after resizing the host window.
    ''' </remarks>
    Public Sub Resized()
        SetBorder()
        GetReducedImage()
        DrawImage()
        ' Resets panel and picture box scaling that ImageViewer_Resize and Panel1_Resize may have
        ' changed, so the freshly sized bitmaps appear one-to-one.
        Panel1.BackgroundImageLayout = ImageLayout.None
        PictureBox1.SizeMode = PictureBoxSizeMode.Normal
        PositionPictureBox()
        SetCursor()
    End Sub

    ''' <summary>
    ''' Works out DisplayWidth/Height, BorderPixels and OverallImageWidth/Height to fit the control
    ''' less a 2-pixel margin. It then gives DisplayImage a new bitmap of that size and rebuilds the
    ''' border background and vignette backlay.
    ''' </summary>
    Public Sub SetBorder()
        Dim tempImage As PixelMap
        Dim Ratio As Double
        'First work out the dimensions of the display

        If m_MasterImage.Bitmap Is Nothing Then
            Exit Sub
        End If
        ' With no forced aspect ratio, the picture area keeps the master's shape. A 600x300 master
        ' in a 302x302 control gives ratio 2, so the area is 300 wide and CInt(300/2) = 150 high;
        ' a 300x600 master gives 600 high, so it is capped to 300 high and 150 wide.
        If m_AspectRatio = 0 Then
            'Aspect ratio is original aspect ratio
            'Initialise width of overall area
            'Display Image will be the minimum size
            Ratio = m_MasterImage.Width / m_MasterImage.Height
            DisplayWidth = Me.Width - 2
            DisplayHeight = CInt(DisplayWidth / Ratio)
            If DisplayHeight > Me.Height - 2 Then
                DisplayHeight = Me.Height - 2
                DisplayWidth = CInt(DisplayHeight * Ratio)
            End If
            If m_Border Then
                ' CalcBorderSize sizes the border from the inner picture. The loop then takes one
                ' pixel off the height per pass, re-derives width and border, and stops once the
                ' framed area fits the control.
                BorderPixels = CalcBorderSize(DisplayWidth, _
                    DisplayHeight, m_BorderPerc * MaxBorder)
                'Now have got a ratio to work with, see if the border will have
                'to be resized
                While DisplayWidth + 2 * BorderPixels > Me.Width - 2 Or _
                DisplayHeight + 2 * BorderPixels > Me.Height - 2
                    DisplayHeight = DisplayHeight - 1
                    DisplayWidth = DisplayHeight * Ratio
                    BorderPixels = CalcBorderSize(DisplayWidth, _
                    DisplayHeight, m_BorderPerc * MaxBorder)
                End While
            Else
                BorderPixels = 0
            End If
            OverallImageWidth = DisplayWidth + 2 * BorderPixels
            OverallImageHeight = DisplayHeight + 2 * BorderPixels
        Else
            'Initialise width of overall area
            'Display Image will be the minimum size
            OverallImageWidth = Me.Width - 2
            ' With a forced ratio, the framed area is fitted first and the border is cut inward
            ' from it with GetBorderWidth, so the picture area is whatever is left.
            OverallImageHeight = OverallImageWidth / m_AspectRatio
            If OverallImageHeight > Me.Height - 2 Then
                OverallImageHeight = Me.Height - 2
                OverallImageWidth = OverallImageHeight * m_AspectRatio
            End If
            'Set the border
            If m_Border Then
                BorderPixels = GetBorderWidth(OverallImageWidth, _
                    OverallImageHeight, m_BorderPerc * MaxBorder)
            Else
                BorderPixels = 0
            End If
            DisplayWidth = OverallImageWidth - 2 * BorderPixels
            DisplayHeight = OverallImageHeight - 2 * BorderPixels
        End If

        ' A new DisplayImage bitmap means g and PictureBox1.Image must be refreshed to point at
        ' it, or drawing would go to the old bitmap.
        DisplayImage.ReplaceBitmap(New Bitmap(DisplayWidth, _
        DisplayHeight, Imaging.PixelFormat.Format32bppArgb))
        g = DisplayImage.Graphics(False)
        PictureBox1.Image = DisplayImage.Bitmap()

        Vignette.VignetteWidth = DisplayWidth
        Vignette.VignetteHeight = DisplayHeight
        ' For an image border, the inner DisplayWidth x DisplayHeight piece at offset BorderPixels
        ' becomes the vignette backlay, so the vignette blends into the same pattern that
        ' surrounds it.
        If Border_IsImage = True Then
            tempImage = Border_Image.GetBorderImage(OverallImageWidth, _
            OverallImageHeight, Border_AlignPrefix)
            Panel1.BackgroundImage = tempImage.Bitmap
            Vignette.VignetteBacklay = tempImage.Extract(BorderPixels, _
            BorderPixels, DisplayWidth, DisplayHeight)
        Else
            Panel1.BackgroundImage = Nothing
            Panel1.BackColor = Border_Color
            Vignette.VignetteColor = Border_Color
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the border image or colour at the current sizes without recalculating any
    ''' geometry, for use after only the Border_ fields have changed.
    ''' </summary>
    Public Sub RefreshBorder()
        If Border_IsImage = True Then
            If m_MasterImage.Bitmap Is Nothing = False Then
                Dim tempImage As PixelMap
                tempImage = Border_Image.GetBorderImage(OverallImageWidth, _
                OverallImageHeight, Border_AlignPrefix)
                Panel1.BackgroundImage = tempImage.Bitmap
                Vignette.VignetteBacklay = tempImage.Extract(BorderPixels, BorderPixels, _
                    DisplayWidth, DisplayHeight)
            End If
        Else
            Panel1.BackgroundImage = Nothing
            Panel1.BackColor = Border_Color
            Vignette.VignetteColor = Border_Color
        End If
        DrawImage()
    End Sub

    ''' <summary>
    ''' Centres Panel1 in the control and PictureBox1 in Panel1. The PictureBox offset works out to
    ''' the border thickness on each side, leaving the panel background visible as the frame.
    ''' </summary>
    Private Sub PositionPictureBox()
        'Work out where the PictureBox should be positioned

        If DisplayImage.Bitmap Is Nothing Then
            Exit Sub
        End If

        Panel1.Width = OverallImageWidth + 2
        Panel1.Height = OverallImageHeight + 2
        Panel1.Top = (Me.Height - Panel1.Height) / 2
        Panel1.Left = (Me.Width - Panel1.Width) / 2

        PictureBox1.Width = DisplayImage.Width
        PictureBox1.Height = DisplayImage.Height
        PictureBox1.Top = (OverallImageHeight - PictureBox1.Height) / 2
        PictureBox1.Left = (OverallImageWidth - PictureBox1.Width) / 2
    End Sub

    ''' <summary>
    ''' Rebuilds ReducedImage from the master at the current zoom and re-runs the effect on it.
    ''' SetCentre True centres the view; otherwise the existing CentrePoint is moved to the same
    ''' relative position, which needs the previous ReducedImage to still exist.
    ''' </summary>
    Public Sub GetReducedImage(Optional ByVal SetCentre As Boolean = False)
        Dim ReducedWidth As Integer
        Dim ReducedHeight As Integer
        Dim SizeRatio As Double
        Dim MasterRatio As Double
        'Calculate the size of the reduced image.
        'The reduced image must be reduced so that it fits in the display
        'Work out the aspect ratio of the master image
        'Reduced image must always be the size of the display OR bigger
        If m_MasterImage.Bitmap Is Nothing Then
            Exit Sub
        End If
        ' Scale between 1 and MaxZoom. The reduced width starts at DisplayWidth times this and is
        ' grown on the other axis if the height falls short, so the image always covers the
        ' display.
        SizeRatio = (m_Zoom * (MaxZoom - 1)) + 1
        MasterRatio = m_MasterImage.Width / m_MasterImage.Height
        ReducedWidth = DisplayWidth * SizeRatio
        ReducedHeight = ReducedWidth / MasterRatio
        ' A 600x300 master (ratio 2) on a 300x200 display at Zoom 0: width 300 gives height 150,
        ' which is below 200, so height becomes 200 and width 400. At Zoom 0.5 the scale is 2.5,
        ' giving 1000x500.
        If ReducedHeight < (DisplayHeight * SizeRatio) Then
            ReducedHeight = DisplayHeight * SizeRatio
            ReducedWidth = ReducedHeight * MasterRatio
        End If
        If SetCentre = True Then
            CentrePoint.X = ReducedWidth / 2
            CentrePoint.Y = ReducedHeight / 2
        Else
            ' Keeps the same fraction across the image: centre X 200 in a 400-wide image becomes
            ' 500 when the new width is 1000.
            CentrePoint.X = CentrePoint.X / ReducedImage.Width * ReducedWidth
            CentrePoint.Y = CentrePoint.Y / ReducedImage.Height * ReducedHeight
        End If

        If ReducedImage Is Nothing Then
        Else
            ReducedImage.DisposeBitmap()
        End If
        If SetCentre = True Then
            ' The wait cursor covers the redraw and effect pass; SetCursor then chooses hand or
            ' arrow for the new state.
            PictureBox1.Cursor = Cursors.WaitCursor
            ReducedImage = m_MasterImage.RedrawAtNewSize(ReducedWidth, ReducedHeight, True)
            ProcessEffect(ReducedImage)
            SetCursor()
        Else
            PictureBox1.Cursor = Cursors.WaitCursor
            ReducedImage = m_MasterImage.RedrawAtNewSize(ReducedWidth, ReducedHeight, True)
            ProcessEffect(ReducedImage)
            SetCursor()
        End If
    End Sub

    ''' <summary>
    ''' Copies the display-sized window of ReducedImage around CentrePoint into DisplayImage, then
    ''' adds the vignette if the border is on, or the watermark if it is not. The clamping means an
    ''' off-edge CentrePoint during a drag still shows a full window.
    ''' </summary>
    Public Sub DrawImage()
        Dim MyBrush As TextureBrush
        Dim MyFromRectX As Integer
        Dim MyFromRectY As Integer

        'Calculate the rectangle which surrounds the reduced image ready for it to be drawn
        'X Centre/Y Centre is the RDImage point which is the centre
        'of the image to be displayed.  Calculate X/Y Centre + 1/2 the display rectangle

        If m_MasterImage.Bitmap Is Nothing Then
            Exit Sub
        End If
        ' Left edge is the centre minus half the display, kept between 0 and ReducedImage.Width -
        ' DisplayWidth. A centre X of 50 with DisplayWidth 300 gives -100, clamped to 0.
        MyFromRectX = CentrePoint.X - (DisplayWidth / 2)
        If MyFromRectX < 0 Then MyFromRectX = 0
        If MyFromRectX > (ReducedImage.Width - DisplayWidth) Then _
        MyFromRectX = ReducedImage.Width - DisplayWidth
        MyFromRectY = CentrePoint.Y - (DisplayHeight / 2)
        If MyFromRectY < 0 Then MyFromRectY = 0
        If MyFromRectY > (ReducedImage.Height - DisplayHeight) Then _
        MyFromRectY = ReducedImage.Height - DisplayHeight

        ' The TextureBrush rectangle selects the source window, and filling from 0,0 paints that
        ' window one-to-one into DisplayImage.
        MyBrush = New TextureBrush(ReducedImage.Bitmap(), New Rectangle(MyFromRectX, _
        MyFromRectY, DisplayWidth, DisplayHeight))

        g.FillRectangle(MyBrush, 0, 0, DisplayWidth, DisplayHeight)
        MyBrush.Dispose()
        If m_Border Then
            g.DrawImageUnscaled(Vignette.VignetteImage.Bitmap, 0, 0)
        Else
            AddWatermark(PictureBox1.Image)
        End If

        ' g draws straight into PictureBox1's bitmap, so a Refresh is all that is needed to show
        ' the result.
        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Returns x, the amount added to the inner width B and height C, so that B*C is (1-D) of
    ''' (B+x)*(C+x), meaning the added area is fraction D of the total. For B = C = 100 and D =
    ''' 0.36: sqrt(0 + 40000*0.64) = 160, minus 200*0.64 = 128, gives 32, and 32/1.28 = 25.
    ''' </summary>
    Private Function CalcBorderSize(ByVal SmallWidth As Integer, ByVal SmallHeight As Integer, _
    ByVal BorderPerc As Double) As Integer
        'Uses the Quadratic Equation to resolve x, where x is the border size
        'Let total border size be A, small width be B, small height be C.  Perc area
        'of border required (backlay) = D.

        Return (Math.Sqrt((((SmallHeight ^ 2) - (2 * SmallWidth * SmallHeight) + _
        (SmallWidth ^ 2)) * ((1.0 - BorderPerc) ^ 2)) + _
        ((4 * SmallWidth * SmallHeight) * (1 - BorderPerc))) + _
        ((-SmallHeight - SmallWidth) * (1.0 - BorderPerc))) / _
        (2.0 * (1.0 - BorderPerc))
    End Function

    ''' <summary>
    ''' Solves x^2 - (W+H)x + W*H*P = 0 for the smaller root. That x, taken off both the outer width
    ''' W and height H, leaves an inner area of (1-P)*W*H. For W = H = 125 and P = 0.36: sqrt(40000)
    ''' = 200, and (250-200)/2 = 25.
    ''' </summary>
    Private Function GetBorderWidth(ByVal BigWidth As Integer, ByVal BigHeight As Integer, _
    ByVal BorderPerc As Double) As Integer
        'Uses the Quadratic Equation to resolve x, where x is the border size

        Return -((Math.Sqrt((4 * BigWidth * BigHeight * (1 - BorderPerc) + BigHeight ^ 2 - _
        2 * BigWidth * BigHeight + BigWidth ^ 2)) - (BigHeight + BigWidth)) / 2)
    End Function

    ''' <summary>
    ''' Any zoom above zero always allows panning. At zoom zero with the master's own shape, the
    ''' reduced image equals the display, so nothing can move. With a forced ratio, the reduced
    ''' image can still exceed the display along one axis.
    ''' </summary>
    Private Sub SetCursor()
        If m_MasterImage.Bitmap Is Nothing = False Then
            If m_Zoom > 0 Then
                'Zoom is larger than smallest?
                PictureBox1.Cursor = Cursors.Hand
                RaiseEvent CanMove(True)
            ElseIf m_AspectRatio = 0 Then
                PictureBox1.Cursor = Cursors.Default
                RaiseEvent CanMove(False)
            ElseIf (ReducedImage.Width > DisplayWidth) Or _
            (ReducedImage.Height > DisplayHeight) Then
                'If the reduced image is bigger than the display then there is room
                ' to move the picture
                PictureBox1.Cursor = Cursors.Hand
                RaiseEvent CanMove(True)
            Else
                PictureBox1.Cursor = Cursors.Default
                RaiseEvent CanMove(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each time a child control is added, these objects are replaced with new empty ones. The rest
    ''' of the class relies on them never being Nothing, as in its checks of m_MasterImage.Bitmap.
    ''' </summary>
    Private Sub ImageViewer_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Border_Color = Color.White
        Vignette = New clsVignette
        m_MasterImage = New PixelMap
        ReducedImage = New PixelMap
        DisplayImage = New PixelMap
        Border_Image = New PixelMap
    End Sub

    ''' <summary>
    ''' A cheap live resize: only the panel is rescaled to the largest size that keeps the current
    ''' framed-area shape, and Panel1_Resize stretches the picture box to match. Nothing is
    ''' re-rendered until Resized is called.
    ''' </summary>
    Private Sub ImageViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If DisplayImage.Bitmap Is Nothing = False Then
            Dim Ratio As Double
            Dim Height As Integer
            Dim Width As Integer
            Ratio = OverallImageWidth / OverallImageHeight
            Width = Me.Width - 2
            Height = CInt(Width / Ratio)
            If Height > Me.Height - 2 Then
                Height = Me.Height - 2
                Width = CInt(Height * Ratio)
            End If
            Panel1.Width = Width + 2
            Panel1.Height = Height + 2
            Panel1.Left = (Me.Width - Panel1.Width) / 2
            Panel1.Top = (Me.Height - Panel1.Height) / 2
        End If
    End Sub

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        If OverallImageWidth = 0 Then
        Else
            Dim myWidth As Integer
            Dim myHeight As Integer
            myWidth = Panel1.Width
            myHeight = Panel1.Height
            Dim ZoomRatio As Double
            ' Panel width over the laid-out framed width gives the stretch factor; the picture box
            ' is scaled by it and re-centred in the panel.
            ZoomRatio = myWidth / OverallImageWidth
            PictureBox1.Width = DisplayImage.Width * ZoomRatio
            PictureBox1.Height = DisplayImage.Height * ZoomRatio
            PictureBox1.Top = Math.Floor((myHeight - PictureBox1.Height) / 2)
            PictureBox1.Left = Math.Floor((myWidth - PictureBox1.Width) / 2)
        End If
    End Sub

    ''' <summary>
    ''' Records where a drag starts; panning happens in MouseMove while MouseIsDown is set.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        If MouseIsDown = False Then
            OrigMouseX = e.X
            OrigMouseY = e.Y
            OrigCentrePoint = CentrePoint
            MouseIsDown = True
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        If ReducedImage.Bitmap Is Nothing = False Then
            If MouseIsDown = True Then
                ' Subtracting the mouse movement moves the centre the opposite way, so the picture
                ' follows the cursor: dragging 20 pixels right lowers CentrePoint.X by 20.
                CentrePoint.X = OrigCentrePoint.X + OrigMouseX - e.X
                CentrePoint.Y = OrigCentrePoint.Y + OrigMouseY - e.Y
                DrawImage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clamps the centre so a half-display margin stays inside the reduced image, so the next drag
    ''' and GetFullSizeImage start from the window that was actually shown. With a 1000-wide image
    ''' and a 300-wide display, X is kept within 150 to 850.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        MouseIsDown = False
        If CentrePoint.X > (ReducedImage.Width - (DisplayWidth / 2)) Then _
        CentrePoint.X = ReducedImage.Width - (DisplayWidth / 2)
        If CentrePoint.X < (DisplayWidth / 2) Then _
        CentrePoint.X = DisplayWidth / 2
        If CentrePoint.Y > (ReducedImage.Height - (DisplayHeight / 2)) Then _
        CentrePoint.Y = ReducedImage.Height - (DisplayHeight / 2)
        If CentrePoint.Y < (DisplayHeight / 2) Then _
        CentrePoint.Y = DisplayHeight / 2
    End Sub

    ''' <summary>
    ''' Rebuilds and redraws at the current layout. No SetBorder or PositionPictureBox is needed
    ''' because effects never change sizes.
    ''' </summary>
    Private Sub EffectChanged()
        GetReducedImage()
        DrawImage()
        SetCursor()

    End Sub

    ''' <summary>
    ''' Chooses the effect by a case-insensitive prefix of EffectName. A blank name applies only
    ''' brightness and contrast, and a name matching no prefix leaves the image as it is. EffectName
    ''' must be assigned before the first image is processed, since it is trimmed directly.
    ''' </summary>
    Private Sub ProcessEffect(ByRef xPixMap As PixelMap)
        If m_EffectName.Trim = "" Then
            xPixMap.ApplyColorSettings(m_Brightness, m_Contrast)
        ElseIf m_EffectName.ToLower.StartsWith("sepia") Then
            xPixMap.Sepia(m_SepiaColor, m_Brightness, m_Contrast, m_SepiaStrength)
        ElseIf m_EffectName.ToLower.StartsWith("canvas") Then
            ' Canvas gets the same zoom scale GetReducedImage uses, so the texture is sized to
            ' match the scale of the image it is applied to.
            xPixMap.Canvas(m_CanvasSize, m_CanvasStrength, m_Brightness, m_Contrast, _
            (m_Zoom * (MaxZoom - 1)) + 1)
        ElseIf m_EffectName.ToLower.StartsWith("cartoon") Then
            xPixMap.Cartoon(m_CartoonColorDepth, m_CartoonVariation, _
            m_Brightness, m_Contrast)
        End If
    End Sub

    ''' <summary>
    ''' Builds the exported picture: the shown window is mapped back onto the master, cut out,
    ''' processed with the current effect and resized. The vignette is then applied and the result
    ''' centred on a border canvas scaled from the screen layout. Both size arguments must be
    ''' non-zero to be used; otherwise output resolution follows the master. The two branches differ
    ''' only in which master dimension drives the scale and the intermediate size.
    ''' </summary>
    Public Function GetFullSizeImage(Optional ByVal xMinWidth As Integer = 0, _
    Optional ByVal xMinHeight As Integer = 0) As PixelMap
        Dim TempWidth As Integer
        Dim TempHeight As Integer
        Dim TempPixMap As PixelMap
        Dim IntermedWidth As Integer
        Dim IntermedHeight As Integer
        Dim IntermedPixMap As PixelMap

        ' For a wider master the scale factor comes from the widths; otherwise it comes from the
        ' heights.
        If MasterImage.Width > MasterImage.Height Then
            'Find ratio to expand smallwidth to bigwidth
            With MasterImage
                Dim Expand As Double
                Dim ExpBorderWidth As Integer
                Dim ExpBorderHeight As Integer
                Dim ExpPixMap As PixelMap
                Dim BorderPixels As Integer
                Dim SmallImageStartX As Integer
                Dim SmallImageStartY As Integer

                ' A 600x300 master with a 1000x500 reduced image gives a factor of 0.6. A centre
                ' of (500,250) on a 300x200 display then starts the cut at (210,90) and makes it
                ' 180x120.
                Expand = .Width / ReducedImage.Width
                SmallImageStartX = (CentrePoint.X - (DisplayWidth / 2)) * Expand
                TempWidth = DisplayWidth * Expand
                If SmallImageStartX < 0 Then SmallImageStartX = 0
                If SmallImageStartX > (.Width - TempWidth) Then SmallImageStartX = _
                .Width - TempWidth
                SmallImageStartY = (CentrePoint.Y - (DisplayHeight / 2)) * Expand
                TempHeight = DisplayHeight * Expand
                If SmallImageStartY < 0 Then SmallImageStartY = 0
                If SmallImageStartY > (.Height - TempHeight) Then SmallImageStartY = _
                .Height - TempHeight
                ' The effect is applied to this master-resolution crop, not to the reduced image,
                ' so the export gets its own effect pass.
                TempPixMap = .Extract(SmallImageStartX, SmallImageStartY, TempWidth, _
                TempHeight)
                'Process the ImageEffects settings

                If xMinWidth = 0 Or xMinHeight = 0 Then
                    ' Without minimum sizes the output keeps master resolution. With a forced
                    ' ratio it takes the display shape: for a 600x300 master and a 300x200
                    ' display, 600/1.5 = 400 is taller than 300, so the height becomes 300 and the
                    ' width 450.
                    IntermedWidth = .Width
                    If AspectRatio = 0 Then
                        IntermedHeight = .Height
                    Else
                        IntermedHeight = .Width / (DisplayWidth / DisplayHeight)
                        'it's possible that the mapping from intermedwidth to height will
                        'have made the rectangle taller than the MasterImage is high.
                        'If this happens, then work from height out rather than width
                        If IntermedHeight > .Height Then
                            IntermedHeight = .Height
                            IntermedWidth = .Height * (DisplayWidth / DisplayHeight)
                        End If
                    End If
                Else
                    'minwidth and minheight is specified.
                    'Use these values to calculate the bigggest rectangle that wholly
                    'fits into the specified output size
                    IntermedWidth = xMinWidth
                    ' Starts from the minimum width at the display shape and, if that is shorter
                    ' than the minimum height, rebuilds from the height instead, so both minimums
                    ' are met.
                    IntermedHeight = IntermedWidth / (DisplayWidth / DisplayHeight)
                    If IntermedHeight < xMinHeight Then
                        IntermedHeight = xMinHeight
                        IntermedWidth = IntermedHeight * (DisplayWidth / DisplayHeight)
                    End If
                End If
                ProcessEffect(TempPixMap)
                IntermedPixMap = TempPixMap.RedrawAtNewSize(IntermedWidth, _
                IntermedHeight, True)
                TempPixMap.DisposeBitmap()
                Dim tmpImageG As Graphics
                tmpImageG = IntermedPixMap.Graphics(True)

                ' The scale from screen to export is taken along the longer side. In the 450x300
                ' example it is 450/300 = 1.5, so a 330x230 framed area becomes 495x345 with
                ' border 22.5 rounded.
                If IntermedWidth > IntermedHeight Then
                    'Find ratio for calculating border size
                    Expand = IntermedWidth / DisplayWidth
                Else
                    Expand = IntermedHeight / DisplayHeight
                End If

                'Just cater for a border
                ExpBorderWidth = Me.OverallImageWidth * Expand
                ExpBorderHeight = Me.OverallImageHeight * Expand
                ' This local BorderPixels shadows the field, so Me.BorderPixels is the on-screen
                ' value being scaled.
                BorderPixels = Me.BorderPixels * Expand
                'If necessary, create the border.
                LargeVignette.VignetteWidth = IntermedPixMap.Width
                ' The export vignette is sized to the intermediate picture and shares the screen
                ' vignette's shape settings.
                LargeVignette.VignetteHeight = IntermedPixMap.Height
                LargeVignette.Curve = Vignette.Curve
                LargeVignette.Thickness = Vignette.Thickness
                ' For an image border the scaled border image becomes the output canvas itself,
                ' and its inner piece is the vignette backlay. For a colour border a new canvas is
                ' filled with Border_Color.
                If Border_IsImage Then
                    Dim ExpBackLayPixMap As PixelMap
                    ExpBackLayPixMap = Border_Image.GetBorderImage( _
                    ExpBorderWidth, ExpBorderHeight, Border_AlignPrefix)
                    LargeVignette.IsImage = True
                    LargeVignette.VignetteBacklay = _
                    ExpBackLayPixMap.Extract(BorderPixels, _
                    BorderPixels, IntermedPixMap.Width, IntermedPixMap.Height)
                    If m_Border Then tmpImageG.DrawImage(LargeVignette.VignetteImage.Bitmap, _
                    0, 0)
                    tmpImageG.Dispose()
                    ' The vignette is drawn on the picture first; the Graphics is then switched to
                    ' the output canvas, onto which the finished picture is pasted.
                    tmpImageG = ExpBackLayPixMap.Graphics(True)
                    ExpPixMap = ExpBackLayPixMap
                Else
                    ExpPixMap = New PixelMap(ExpBorderWidth, ExpBorderHeight)
                    LargeVignette.IsImage = False
                    LargeVignette.VignetteColor = Border_Color
                    If m_Border Then tmpImageG.DrawImage(LargeVignette.VignetteImage.Bitmap, _
                    0, 0)
                    tmpImageG.Dispose()
                    tmpImageG = ExpPixMap.Graphics(True)
                    Dim BackLayBrush As New SolidBrush( _
                    Border_Color)
                    tmpImageG.FillRectangle(BackLayBrush, 0, 0, ExpBorderWidth, _
                    ExpBorderHeight)
                End If
                'Paste the small image onto the border.
                Dim SmSrcRect As Rectangle
                Dim DstRect As Rectangle
                SmSrcRect = New Rectangle(0, 0, IntermedPixMap.Width, _
                IntermedPixMap.Height)
                ' Centres the picture on the canvas, so the offsets come out near the scaled
                ' border thickness.
                DstRect = New Rectangle((ExpBorderWidth - IntermedPixMap.Width) / 2, _
                (ExpBorderHeight - IntermedPixMap.Height) / 2, IntermedPixMap.Width, _
                IntermedPixMap.Height)
                tmpImageG.DrawImage(IntermedPixMap.Bitmap, DstRect, SmSrcRect, _
                GraphicsUnit.Pixel)
                ' The watermark goes on the whole output and only when there is no border, as on
                ' screen.
                IntermedPixMap.DisposeBitmap()
                'Put the watermark in if there is no border
                If m_Border = False Then AddWatermark(ExpPixMap)
                tmpImageG.Dispose()
                Return ExpPixMap
            End With
        Else
            'Find ratio to expand smallheight to bigheight
            With MasterImage
                Dim Expand As Double
                Dim ExpBorderWidth As Integer
                Dim ExpBorderHeight As Integer
                Dim ExpPixMap As PixelMap
                Dim BorderPixels As Integer
                Dim SmallImageStartX As Integer
                Dim SmallImageStartY As Integer

                'Expand smallheight to bigheight
                Expand = .Height / ReducedImage.Height
                ' Same steps as the wide-image branch, with the factor and default intermediate
                ' size taken from the height.
                SmallImageStartX = (CentrePoint.X - (DisplayWidth / 2)) * Expand
                TempWidth = DisplayWidth * Expand
                If SmallImageStartX < 0 Then SmallImageStartX = 0
                If SmallImageStartX > (.Width - TempWidth) Then SmallImageStartX = _
                .Width - TempWidth
                SmallImageStartY = (CentrePoint.Y - (DisplayHeight / 2)) * Expand
                TempHeight = DisplayHeight * Expand
                If SmallImageStartY < 0 Then SmallImageStartY = 0
                If SmallImageStartY > (.Height - TempHeight) Then SmallImageStartY = _
                .Height - TempHeight
                TempPixMap = .Extract(SmallImageStartX, SmallImageStartY, TempWidth, _
                TempHeight)
                'Process the ImageEffects settings
                If xMinWidth = 0 Or xMinHeight = 0 Then
                    IntermedHeight = .Height
                    If AspectRatio = 0 Then
                        IntermedWidth = .Width
                    Else
                        IntermedHeight = .Height
                        ' With a forced ratio the width follows the display shape from the full
                        ' master height, falling back to the full master width if that would be
                        ' too wide.
                        IntermedWidth = .Height * (DisplayWidth / DisplayHeight)
                        'it's possible that the mapping from intermedheight to width will
                        'have made the rectangle wider than the MasterImage is wide.
                        'If this happens, then work from width out rather than height
                        If IntermedWidth > .Width Then
                            IntermedWidth = .Width
                            IntermedHeight = .Width / (DisplayWidth / DisplayHeight)
                        End If
                    End If
                Else
                    'minwidth and minheight is specified.
                    'Use these values to calculate the bigggest rectangle that wholly
                    'fits into the specified output size
                    IntermedHeight = xMinHeight
                    ' With minimum sizes this branch starts from the minimum height and widens if
                    ' the width falls short.
                    IntermedWidth = IntermedHeight * (DisplayWidth / DisplayHeight)
                    If IntermedWidth < xMinWidth Then
                        IntermedWidth = xMinWidth
                        IntermedHeight = IntermedWidth / (DisplayWidth / DisplayHeight)
                    End If
                End If
                ProcessEffect(TempPixMap)
                IntermedPixMap = TempPixMap.RedrawAtNewSize(IntermedWidth, _
                IntermedHeight, True)
                TempPixMap.DisposeBitmap()
                Dim tmpImageG As Graphics
                tmpImageG = IntermedPixMap.Graphics(True)

                If IntermedWidth > IntermedHeight Then
                    'Find ratio for calculating border size
                    Expand = IntermedWidth / DisplayWidth
                Else
                    Expand = IntermedHeight / DisplayHeight
                End If

                'Just cater for a border
                ExpBorderWidth = Me.OverallImageWidth * Expand
                ExpBorderHeight = Me.OverallImageHeight * Expand
                BorderPixels = Me.BorderPixels * Expand
                'If necessary, create the border.
                LargeVignette.VignetteWidth = IntermedPixMap.Width
                LargeVignette.VignetteHeight = IntermedPixMap.Height
                LargeVignette.Curve = Vignette.Curve
                LargeVignette.Thickness = Vignette.Thickness
                If Border_IsImage Then
                    Dim ExpBackLayPixMap As PixelMap
                    ExpBackLayPixMap = Border_Image.GetBorderImage(ExpBorderWidth, _
                    ExpBorderHeight, Border_AlignPrefix)
                    LargeVignette.IsImage = True
                    LargeVignette.VignetteBacklay = _
                        ExpBackLayPixMap.Extract(BorderPixels, _
                        BorderPixels, IntermedPixMap.Width, IntermedPixMap.Height)
                    If m_Border Then tmpImageG.DrawImage(LargeVignette.VignetteImage.Bitmap, _
                    0, 0)
                    tmpImageG.Dispose()
                    tmpImageG = ExpBackLayPixMap.Graphics(True)
                    ExpPixMap = ExpBackLayPixMap
                Else
                    ExpPixMap = New PixelMap(ExpBorderWidth, ExpBorderHeight)
                    LargeVignette.IsImage = False
                    LargeVignette.VignetteColor = Border_Color
                    If m_Border Then tmpImageG.DrawImage(LargeVignette.VignetteImage.Bitmap, _
                    0, 0)
                    tmpImageG.Dispose()
                    tmpImageG = ExpPixMap.Graphics(True)
                    Dim BackLayBrush As New SolidBrush( _
                    Border_Color)
                    tmpImageG.FillRectangle(BackLayBrush, 0, 0, ExpBorderWidth, _
                    ExpBorderHeight)
                End If
                'Paste the small image onto the border.
                Dim SmSrcRect As Rectangle
                Dim DstRect As Rectangle
                SmSrcRect = New Rectangle(0, 0, IntermedPixMap.Width, _
                IntermedPixMap.Height)
                DstRect = New Rectangle((ExpBorderWidth - IntermedPixMap.Width) / 2, _
                (ExpBorderHeight - IntermedPixMap.Height) / 2, IntermedPixMap.Width, _
                IntermedPixMap.Height)
                tmpImageG.DrawImage(IntermedPixMap.Bitmap, DstRect, SmSrcRect, _
                GraphicsUnit.Pixel)
                IntermedPixMap.DisposeBitmap()

                'Put watermark in if there is no border
                If m_Border = False Then AddWatermark(ExpPixMap)

                tmpImageG.Dispose()
                Return ExpPixMap
            End With
        End If
    End Function

    Private Sub ImageViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
