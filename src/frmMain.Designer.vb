<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripOpen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripRegister = New System.Windows.Forms.ToolStripButton
        Me.ToolStripUpdate = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UsingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContactSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBoxRatio = New System.Windows.Forms.ComboBox
        Me.PanelZoomInfo = New System.Windows.Forms.Panel
        Me.PanelHand = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CtlSliderZoom = New PhotoFinesse.ctlSlider
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.LinkBorder = New System.Windows.Forms.LinkLabel
        Me.PanelBorder = New System.Windows.Forms.Panel
        Me.CheckBoxBorder = New System.Windows.Forms.CheckBox
        Me.CtlSliderBorderFade = New PhotoFinesse.ctlSlider
        Me.CtlSliderBorderWidth = New PhotoFinesse.ctlSlider
        Me.CtlSliderBorderCurve = New PhotoFinesse.ctlSlider
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CtlSliderContrast = New PhotoFinesse.ctlSlider
        Me.CtlSliderBrightness = New PhotoFinesse.ctlSlider
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.PanelCanvas = New System.Windows.Forms.Panel
        Me.CtlSliderCanvasStrength = New PhotoFinesse.ctlSlider
        Me.CtlSliderCanvasSize = New PhotoFinesse.ctlSlider
        Me.PanelSepia = New System.Windows.Forms.Panel
        Me.CtlSliderSepiaBlend = New PhotoFinesse.ctlSlider
        Me.CtlSliderSepiaGrayscale = New PhotoFinesse.ctlSlider
        Me.CtlSliderSepiaTone = New PhotoFinesse.ctlSlider
        Me.PanelCartoon = New System.Windows.Forms.Panel
        Me.HorizScrollCartoonVariation = New PhotoFinesse.HorizScrollBar
        Me.HorizScrollBarCartoonColDepth = New PhotoFinesse.HorizScrollBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxEffect = New System.Windows.Forms.ComboBox
        Me.TimerResize = New System.Windows.Forms.Timer(Me.components)
        Me.ImageViewer1 = New PhotoFinesse.ImageViewer
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PanelZoomInfo.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.PanelCanvas.SuspendLayout()
        Me.PanelSepia.SuspendLayout()
        Me.PanelCartoon.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 444)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(694, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripOpen, Me.ToolStripSave, Me.ToolStripPrint, Me.ToolStripRegister, Me.ToolStripUpdate})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(694, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripOpen
        '
        Me.ToolStripOpen.Image = CType(resources.GetObject("ToolStripOpen.Image"), System.Drawing.Image)
        Me.ToolStripOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripOpen.Name = "ToolStripOpen"
        Me.ToolStripOpen.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripOpen.Text = "Open"
        '
        'ToolStripSave
        '
        Me.ToolStripSave.Enabled = False
        Me.ToolStripSave.Image = CType(resources.GetObject("ToolStripSave.Image"), System.Drawing.Image)
        Me.ToolStripSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSave.Name = "ToolStripSave"
        Me.ToolStripSave.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripSave.Text = "Save"
        '
        'ToolStripPrint
        '
        Me.ToolStripPrint.Enabled = False
        Me.ToolStripPrint.Image = CType(resources.GetObject("ToolStripPrint.Image"), System.Drawing.Image)
        Me.ToolStripPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripPrint.Name = "ToolStripPrint"
        Me.ToolStripPrint.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripPrint.Text = "Print"
        '
        'ToolStripRegister
        '
        Me.ToolStripRegister.Image = CType(resources.GetObject("ToolStripRegister.Image"), System.Drawing.Image)
        Me.ToolStripRegister.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripRegister.Name = "ToolStripRegister"
        Me.ToolStripRegister.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripRegister.Text = "Register"
        Me.ToolStripRegister.Visible = False
        '
        'ToolStripUpdate
        '
        Me.ToolStripUpdate.Image = CType(resources.GetObject("ToolStripUpdate.Image"), System.Drawing.Image)
        Me.ToolStripUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripUpdate.Name = "ToolStripUpdate"
        Me.ToolStripUpdate.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripUpdate.Text = "Download Update"
        Me.ToolStripUpdate.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(694, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.PrintToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Enabled = False
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As..."
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.UsingToolStripMenuItem, Me.ContactSupportToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'UsingToolStripMenuItem
        '
        Me.UsingToolStripMenuItem.Image = CType(resources.GetObject("UsingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UsingToolStripMenuItem.Name = "UsingToolStripMenuItem"
        Me.UsingToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.UsingToolStripMenuItem.Text = "Using"
        '
        'ContactSupportToolStripMenuItem
        '
        Me.ContactSupportToolStripMenuItem.Image = CType(resources.GetObject("ContactSupportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ContactSupportToolStripMenuItem.Name = "ContactSupportToolStripMenuItem"
        Me.ContactSupportToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ContactSupportToolStripMenuItem.Text = "Contact Support"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 152)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(670, 127)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.ComboBoxRatio)
        Me.TabPage1.Controls.Add(Me.PanelZoomInfo)
        Me.TabPage1.Controls.Add(Me.CtlSliderZoom)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(662, 101)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Crop/Zoom"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Size/Ratio"
        '
        'ComboBoxRatio
        '
        Me.ComboBoxRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRatio.FormattingEnabled = True
        Me.ComboBoxRatio.Items.AddRange(New Object() {"Show whole Image (when zoomed out)", "Square", "Swap width/height (of original image)", "Custom Size"})
        Me.ComboBoxRatio.Location = New System.Drawing.Point(12, 46)
        Me.ComboBoxRatio.Name = "ComboBoxRatio"
        Me.ComboBoxRatio.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxRatio.TabIndex = 2
        '
        'PanelZoomInfo
        '
        Me.PanelZoomInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelZoomInfo.Controls.Add(Me.PanelHand)
        Me.PanelZoomInfo.Controls.Add(Me.Label1)
        Me.PanelZoomInfo.Location = New System.Drawing.Point(417, 7)
        Me.PanelZoomInfo.Name = "PanelZoomInfo"
        Me.PanelZoomInfo.Size = New System.Drawing.Size(236, 88)
        Me.PanelZoomInfo.TabIndex = 1
        '
        'PanelHand
        '
        Me.PanelHand.BackgroundImage = My.Resources.Resources.hand_disabled
        Me.PanelHand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PanelHand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelHand.Location = New System.Drawing.Point(133, 6)
        Me.PanelHand.Name = "PanelHand"
        Me.PanelHand.Size = New System.Drawing.Size(98, 75)
        Me.PanelHand.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 58)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "If image is cropped or zoomed, drag image to show desired area."
        '
        'CtlSliderZoom
        '
        Me.CtlSliderZoom.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderZoom.ColorTo = System.Drawing.Color.White
        Me.CtlSliderZoom.IsColorSlider = False
        Me.CtlSliderZoom.LabelHeader = "Zoom"
        Me.CtlSliderZoom.LabelLeft = "-"
        Me.CtlSliderZoom.LabelRight = "+"
        Me.CtlSliderZoom.Location = New System.Drawing.Point(243, 20)
        Me.CtlSliderZoom.Name = "CtlSliderZoom"
        Me.CtlSliderZoom.Size = New System.Drawing.Size(168, 72)
        Me.CtlSliderZoom.StickyMiddle = False
        Me.CtlSliderZoom.TabIndex = 0
        Me.CtlSliderZoom.Value = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LinkBorder)
        Me.TabPage2.Controls.Add(Me.PanelBorder)
        Me.TabPage2.Controls.Add(Me.CheckBoxBorder)
        Me.TabPage2.Controls.Add(Me.CtlSliderBorderFade)
        Me.TabPage2.Controls.Add(Me.CtlSliderBorderWidth)
        Me.TabPage2.Controls.Add(Me.CtlSliderBorderCurve)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(662, 101)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Border"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LinkBorder
        '
        Me.LinkBorder.AutoSize = True
        Me.LinkBorder.Location = New System.Drawing.Point(38, 74)
        Me.LinkBorder.Name = "LinkBorder"
        Me.LinkBorder.Size = New System.Drawing.Size(44, 13)
        Me.LinkBorder.TabIndex = 5
        Me.LinkBorder.TabStop = True
        Me.LinkBorder.Text = "Change"
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.Color.White
        Me.PanelBorder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBorder.Location = New System.Drawing.Point(39, 33)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(40, 40)
        Me.PanelBorder.TabIndex = 4
        '
        'CheckBoxBorder
        '
        Me.CheckBoxBorder.AutoSize = True
        Me.CheckBoxBorder.Location = New System.Drawing.Point(21, 10)
        Me.CheckBoxBorder.Name = "CheckBoxBorder"
        Me.CheckBoxBorder.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxBorder.TabIndex = 0
        Me.CheckBoxBorder.Text = "Create Border"
        Me.CheckBoxBorder.UseVisualStyleBackColor = True
        '
        'CtlSliderBorderFade
        '
        Me.CtlSliderBorderFade.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderBorderFade.ColorTo = System.Drawing.Color.White
        Me.CtlSliderBorderFade.IsColorSlider = False
        Me.CtlSliderBorderFade.LabelHeader = "Fade"
        Me.CtlSliderBorderFade.LabelLeft = "Narrow"
        Me.CtlSliderBorderFade.LabelRight = "Wide"
        Me.CtlSliderBorderFade.Location = New System.Drawing.Point(443, 15)
        Me.CtlSliderBorderFade.Name = "CtlSliderBorderFade"
        Me.CtlSliderBorderFade.Size = New System.Drawing.Size(113, 72)
        Me.CtlSliderBorderFade.StickyMiddle = False
        Me.CtlSliderBorderFade.TabIndex = 3
        Me.CtlSliderBorderFade.Value = 0.05
        '
        'CtlSliderBorderWidth
        '
        Me.CtlSliderBorderWidth.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderBorderWidth.ColorTo = System.Drawing.Color.White
        Me.CtlSliderBorderWidth.IsColorSlider = False
        Me.CtlSliderBorderWidth.LabelHeader = "Width"
        Me.CtlSliderBorderWidth.LabelLeft = "Narrow"
        Me.CtlSliderBorderWidth.LabelRight = "Wide"
        Me.CtlSliderBorderWidth.Location = New System.Drawing.Point(102, 15)
        Me.CtlSliderBorderWidth.Name = "CtlSliderBorderWidth"
        Me.CtlSliderBorderWidth.Size = New System.Drawing.Size(159, 72)
        Me.CtlSliderBorderWidth.StickyMiddle = False
        Me.CtlSliderBorderWidth.TabIndex = 2
        Me.CtlSliderBorderWidth.Value = 0.2
        '
        'CtlSliderBorderCurve
        '
        Me.CtlSliderBorderCurve.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderBorderCurve.ColorTo = System.Drawing.Color.White
        Me.CtlSliderBorderCurve.IsColorSlider = False
        Me.CtlSliderBorderCurve.LabelHeader = "Curve"
        Me.CtlSliderBorderCurve.LabelLeft = "Square"
        Me.CtlSliderBorderCurve.LabelRight = "Round"
        Me.CtlSliderBorderCurve.Location = New System.Drawing.Point(267, 15)
        Me.CtlSliderBorderCurve.Name = "CtlSliderBorderCurve"
        Me.CtlSliderBorderCurve.Size = New System.Drawing.Size(170, 72)
        Me.CtlSliderBorderCurve.StickyMiddle = False
        Me.CtlSliderBorderCurve.TabIndex = 1
        Me.CtlSliderBorderCurve.Value = 0.05
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CtlSliderContrast)
        Me.TabPage3.Controls.Add(Me.CtlSliderBrightness)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(662, 101)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Color"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CtlSliderContrast
        '
        Me.CtlSliderContrast.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderContrast.ColorTo = System.Drawing.Color.White
        Me.CtlSliderContrast.IsColorSlider = False
        Me.CtlSliderContrast.LabelHeader = "Contrast"
        Me.CtlSliderContrast.LabelLeft = "Low"
        Me.CtlSliderContrast.LabelRight = "High"
        Me.CtlSliderContrast.Location = New System.Drawing.Point(258, 21)
        Me.CtlSliderContrast.Name = "CtlSliderContrast"
        Me.CtlSliderContrast.Size = New System.Drawing.Size(188, 72)
        Me.CtlSliderContrast.StickyMiddle = True
        Me.CtlSliderContrast.TabIndex = 1
        Me.CtlSliderContrast.Value = 0.5
        '
        'CtlSliderBrightness
        '
        Me.CtlSliderBrightness.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderBrightness.ColorTo = System.Drawing.Color.White
        Me.CtlSliderBrightness.IsColorSlider = True
        Me.CtlSliderBrightness.LabelHeader = "Brightness"
        Me.CtlSliderBrightness.LabelLeft = "Dark"
        Me.CtlSliderBrightness.LabelRight = "Bright"
        Me.CtlSliderBrightness.Location = New System.Drawing.Point(14, 21)
        Me.CtlSliderBrightness.Name = "CtlSliderBrightness"
        Me.CtlSliderBrightness.Size = New System.Drawing.Size(220, 72)
        Me.CtlSliderBrightness.StickyMiddle = True
        Me.CtlSliderBrightness.TabIndex = 0
        Me.CtlSliderBrightness.Value = 0.5
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PanelCanvas)
        Me.TabPage4.Controls.Add(Me.PanelSepia)
        Me.TabPage4.Controls.Add(Me.PanelCartoon)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.ComboBoxEffect)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(662, 101)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Effects"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'PanelCanvas
        '
        Me.PanelCanvas.Controls.Add(Me.CtlSliderCanvasStrength)
        Me.PanelCanvas.Controls.Add(Me.CtlSliderCanvasSize)
        Me.PanelCanvas.Location = New System.Drawing.Point(123, 3)
        Me.PanelCanvas.Name = "PanelCanvas"
        Me.PanelCanvas.Size = New System.Drawing.Size(30, 37)
        Me.PanelCanvas.TabIndex = 3
        '
        'CtlSliderCanvasStrength
        '
        Me.CtlSliderCanvasStrength.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderCanvasStrength.ColorTo = System.Drawing.Color.White
        Me.CtlSliderCanvasStrength.IsColorSlider = False
        Me.CtlSliderCanvasStrength.LabelHeader = "Intensity"
        Me.CtlSliderCanvasStrength.LabelLeft = "Low"
        Me.CtlSliderCanvasStrength.LabelRight = "High"
        Me.CtlSliderCanvasStrength.Location = New System.Drawing.Point(187, 16)
        Me.CtlSliderCanvasStrength.Name = "CtlSliderCanvasStrength"
        Me.CtlSliderCanvasStrength.Size = New System.Drawing.Size(156, 72)
        Me.CtlSliderCanvasStrength.StickyMiddle = False
        Me.CtlSliderCanvasStrength.TabIndex = 1
        Me.CtlSliderCanvasStrength.Value = 1
        '
        'CtlSliderCanvasSize
        '
        Me.CtlSliderCanvasSize.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderCanvasSize.ColorTo = System.Drawing.Color.White
        Me.CtlSliderCanvasSize.IsColorSlider = False
        Me.CtlSliderCanvasSize.LabelHeader = "Texture Size"
        Me.CtlSliderCanvasSize.LabelLeft = "Small"
        Me.CtlSliderCanvasSize.LabelRight = "Large"
        Me.CtlSliderCanvasSize.Location = New System.Drawing.Point(17, 16)
        Me.CtlSliderCanvasSize.Name = "CtlSliderCanvasSize"
        Me.CtlSliderCanvasSize.Size = New System.Drawing.Size(151, 72)
        Me.CtlSliderCanvasSize.StickyMiddle = False
        Me.CtlSliderCanvasSize.TabIndex = 0
        Me.CtlSliderCanvasSize.Value = 0.5
        '
        'PanelSepia
        '
        Me.PanelSepia.Controls.Add(Me.CtlSliderSepiaBlend)
        Me.PanelSepia.Controls.Add(Me.CtlSliderSepiaGrayscale)
        Me.PanelSepia.Controls.Add(Me.CtlSliderSepiaTone)
        Me.PanelSepia.Location = New System.Drawing.Point(173, 6)
        Me.PanelSepia.Name = "PanelSepia"
        Me.PanelSepia.Size = New System.Drawing.Size(25, 34)
        Me.PanelSepia.TabIndex = 2
        Me.PanelSepia.Visible = False
        '
        'CtlSliderSepiaBlend
        '
        Me.CtlSliderSepiaBlend.ColorFrom = System.Drawing.Color.Black
        Me.CtlSliderSepiaBlend.ColorTo = System.Drawing.Color.White
        Me.CtlSliderSepiaBlend.IsColorSlider = False
        Me.CtlSliderSepiaBlend.LabelHeader = "Color Blend"
        Me.CtlSliderSepiaBlend.LabelLeft = "Original Colors"
        Me.CtlSliderSepiaBlend.LabelRight = "Sepia"
        Me.CtlSliderSepiaBlend.Location = New System.Drawing.Point(299, 19)
        Me.CtlSliderSepiaBlend.Name = "CtlSliderSepiaBlend"
        Me.CtlSliderSepiaBlend.Size = New System.Drawing.Size(136, 72)
        Me.CtlSliderSepiaBlend.StickyMiddle = False
        Me.CtlSliderSepiaBlend.TabIndex = 2
        Me.CtlSliderSepiaBlend.Value = 1
        '
        'CtlSliderSepiaGrayscale
        '
        Me.CtlSliderSepiaGrayscale.ColorFrom = System.Drawing.Color.Gray
        Me.CtlSliderSepiaGrayscale.ColorTo = System.Drawing.Color.Maroon
        Me.CtlSliderSepiaGrayscale.IsColorSlider = True
        Me.CtlSliderSepiaGrayscale.LabelHeader = "Grayscale / Sepia"
        Me.CtlSliderSepiaGrayscale.LabelLeft = "Gray"
        Me.CtlSliderSepiaGrayscale.LabelRight = "Sepia"
        Me.CtlSliderSepiaGrayscale.Location = New System.Drawing.Point(161, 19)
        Me.CtlSliderSepiaGrayscale.Name = "CtlSliderSepiaGrayscale"
        Me.CtlSliderSepiaGrayscale.Size = New System.Drawing.Size(114, 72)
        Me.CtlSliderSepiaGrayscale.StickyMiddle = False
        Me.CtlSliderSepiaGrayscale.TabIndex = 1
        Me.CtlSliderSepiaGrayscale.Value = 1
        '
        'CtlSliderSepiaTone
        '
        Me.CtlSliderSepiaTone.ColorFrom = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CtlSliderSepiaTone.ColorTo = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CtlSliderSepiaTone.IsColorSlider = True
        Me.CtlSliderSepiaTone.LabelHeader = "Sepia Tone"
        Me.CtlSliderSepiaTone.LabelLeft = "Brown"
        Me.CtlSliderSepiaTone.LabelRight = "Red"
        Me.CtlSliderSepiaTone.Location = New System.Drawing.Point(16, 19)
        Me.CtlSliderSepiaTone.Name = "CtlSliderSepiaTone"
        Me.CtlSliderSepiaTone.Size = New System.Drawing.Size(139, 72)
        Me.CtlSliderSepiaTone.StickyMiddle = False
        Me.CtlSliderSepiaTone.TabIndex = 0
        Me.CtlSliderSepiaTone.Value = 0.5
        '
        'PanelCartoon
        '
        Me.PanelCartoon.Controls.Add(Me.HorizScrollCartoonVariation)
        Me.PanelCartoon.Controls.Add(Me.HorizScrollBarCartoonColDepth)
        Me.PanelCartoon.Location = New System.Drawing.Point(38, 0)
        Me.PanelCartoon.Name = "PanelCartoon"
        Me.PanelCartoon.Size = New System.Drawing.Size(29, 37)
        Me.PanelCartoon.TabIndex = 4
        '
        'HorizScrollCartoonVariation
        '
        Me.HorizScrollCartoonVariation.HeaderText = "Color Variation"
        Me.HorizScrollCartoonVariation.Location = New System.Drawing.Point(166, 12)
        Me.HorizScrollCartoonVariation.MaxValue = 20
        Me.HorizScrollCartoonVariation.MinValue = 0
        Me.HorizScrollCartoonVariation.Name = "HorizScrollCartoonVariation"
        Me.HorizScrollCartoonVariation.ScrollValue = 0
        Me.HorizScrollCartoonVariation.Size = New System.Drawing.Size(115, 75)
        Me.HorizScrollCartoonVariation.TabIndex = 3
        '
        'HorizScrollBarCartoonColDepth
        '
        Me.HorizScrollBarCartoonColDepth.HeaderText = "Color Depth"
        Me.HorizScrollBarCartoonColDepth.Location = New System.Drawing.Point(18, 12)
        Me.HorizScrollBarCartoonColDepth.MaxValue = 10
        Me.HorizScrollBarCartoonColDepth.MinValue = 2
        Me.HorizScrollBarCartoonColDepth.Name = "HorizScrollBarCartoonColDepth"
        Me.HorizScrollBarCartoonColDepth.ScrollValue = 4
        Me.HorizScrollBarCartoonColDepth.Size = New System.Drawing.Size(123, 75)
        Me.HorizScrollBarCartoonColDepth.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Effect"
        '
        'ComboBoxEffect
        '
        Me.ComboBoxEffect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEffect.FormattingEnabled = True
        Me.ComboBoxEffect.Items.AddRange(New Object() {"None", "Sepia", "Canvas", "Cartoon"})
        Me.ComboBoxEffect.Location = New System.Drawing.Point(12, 43)
        Me.ComboBoxEffect.Name = "ComboBoxEffect"
        Me.ComboBoxEffect.Size = New System.Drawing.Size(141, 21)
        Me.ComboBoxEffect.TabIndex = 0
        '
        'TimerResize
        '
        '
        'ImageViewer1
        '
        Me.ImageViewer1.AspectRatio = 0
        Me.ImageViewer1.Border = False
        Me.ImageViewer1.BorderPerc = 0
        Me.ImageViewer1.Brightness = 0
        Me.ImageViewer1.CanvasSize = 0
        Me.ImageViewer1.CanvasStrength = 0
        Me.ImageViewer1.CartoonColorDepth = 0
        Me.ImageViewer1.CartoonVariation = 0
        Me.ImageViewer1.Contrast = 0
        Me.ImageViewer1.EffectName = Nothing
        Me.ImageViewer1.Location = New System.Drawing.Point(157, 79)
        Me.ImageViewer1.Name = "ImageViewer1"
        Me.ImageViewer1.SepiaColor = System.Drawing.Color.Empty
        Me.ImageViewer1.SepiaStrength = 0
        Me.ImageViewer1.Size = New System.Drawing.Size(257, 48)
        Me.ImageViewer1.TabIndex = 5
        Me.ImageViewer1.Zoom = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 466)
        Me.Controls.Add(Me.ImageViewer1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PanelZoomInfo.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.PanelCanvas.ResumeLayout(False)
        Me.PanelSepia.ResumeLayout(False)
        Me.PanelCartoon.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UsingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripRegister As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContactSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CtlSliderZoom As PhotoFinesse.ctlSlider
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PanelZoomInfo As System.Windows.Forms.Panel
    Friend WithEvents PanelHand As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRatio As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TimerResize As System.Windows.Forms.Timer
    Friend WithEvents CtlSliderBorderCurve As PhotoFinesse.ctlSlider
    Friend WithEvents CheckBoxBorder As System.Windows.Forms.CheckBox
    Friend WithEvents CtlSliderBorderFade As PhotoFinesse.ctlSlider
    Friend WithEvents CtlSliderBorderWidth As PhotoFinesse.ctlSlider
    Friend WithEvents LinkBorder As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelBorder As System.Windows.Forms.Panel
    Friend WithEvents CtlSliderContrast As PhotoFinesse.ctlSlider
    Friend WithEvents CtlSliderBrightness As PhotoFinesse.ctlSlider
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEffect As System.Windows.Forms.ComboBox
    Friend WithEvents PanelSepia As System.Windows.Forms.Panel
    Friend WithEvents CtlSliderSepiaTone As PhotoFinesse.ctlSlider
    Friend WithEvents CtlSliderSepiaBlend As PhotoFinesse.ctlSlider
    Friend WithEvents CtlSliderSepiaGrayscale As PhotoFinesse.ctlSlider
    Friend WithEvents ImageViewer1 As PhotoFinesse.ImageViewer
    Friend WithEvents PanelCanvas As System.Windows.Forms.Panel
    Friend WithEvents CtlSliderCanvasSize As PhotoFinesse.ctlSlider
    Friend WithEvents CtlSliderCanvasStrength As PhotoFinesse.ctlSlider
    Friend WithEvents PanelCartoon As System.Windows.Forms.Panel
    Friend WithEvents HorizScrollBarCartoonColDepth As PhotoFinesse.HorizScrollBar
    Friend WithEvents HorizScrollCartoonVariation As PhotoFinesse.HorizScrollBar
    Friend WithEvents ToolStripPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripUpdate As System.Windows.Forms.ToolStripButton
End Class
