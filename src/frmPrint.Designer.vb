<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrint))
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.GroupBoxPrinter = New System.Windows.Forms.GroupBox
        Me.LabelPrinter = New System.Windows.Forms.Label
        Me.PictureBoxPrinter = New System.Windows.Forms.PictureBox
        Me.cmdChangePrinter = New System.Windows.Forms.Button
        Me.GroupBoxPreview = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBoxOptions = New System.Windows.Forms.GroupBox
        Me.CheckBoxOutline = New System.Windows.Forms.CheckBox
        Me.CheckBoxCenter = New System.Windows.Forms.CheckBox
        Me.ComboBoxUnit = New System.Windows.Forms.ComboBox
        Me.NumericUpDownHeight = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDownWidth = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBoxPrinter.SuspendLayout()
        CType(Me.PictureBoxPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPreview.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxOptions.SuspendLayout()
        CType(Me.NumericUpDownHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxPrinter
        '
        Me.GroupBoxPrinter.Controls.Add(Me.LabelPrinter)
        Me.GroupBoxPrinter.Controls.Add(Me.PictureBoxPrinter)
        Me.GroupBoxPrinter.Controls.Add(Me.cmdChangePrinter)
        Me.GroupBoxPrinter.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxPrinter.Name = "GroupBoxPrinter"
        Me.GroupBoxPrinter.Size = New System.Drawing.Size(577, 60)
        Me.GroupBoxPrinter.TabIndex = 15
        Me.GroupBoxPrinter.TabStop = False
        Me.GroupBoxPrinter.Text = "Printer"
        '
        'LabelPrinter
        '
        Me.LabelPrinter.AutoSize = True
        Me.LabelPrinter.Location = New System.Drawing.Point(51, 28)
        Me.LabelPrinter.Name = "LabelPrinter"
        Me.LabelPrinter.Size = New System.Drawing.Size(63, 13)
        Me.LabelPrinter.TabIndex = 4
        Me.LabelPrinter.Text = "LabelPrinter"
        '
        'PictureBoxPrinter
        '
        Me.PictureBoxPrinter.Image = CType(resources.GetObject("PictureBoxPrinter.Image"), System.Drawing.Image)
        Me.PictureBoxPrinter.Location = New System.Drawing.Point(2, 12)
        Me.PictureBoxPrinter.Name = "PictureBoxPrinter"
        Me.PictureBoxPrinter.Size = New System.Drawing.Size(50, 45)
        Me.PictureBoxPrinter.TabIndex = 6
        Me.PictureBoxPrinter.TabStop = False
        '
        'cmdChangePrinter
        '
        Me.cmdChangePrinter.Location = New System.Drawing.Point(120, 21)
        Me.cmdChangePrinter.Name = "cmdChangePrinter"
        Me.cmdChangePrinter.Size = New System.Drawing.Size(144, 27)
        Me.cmdChangePrinter.TabIndex = 5
        Me.cmdChangePrinter.Text = "Change Printer/Settings"
        Me.cmdChangePrinter.UseVisualStyleBackColor = True
        '
        'GroupBoxPreview
        '
        Me.GroupBoxPreview.Controls.Add(Me.Panel1)
        Me.GroupBoxPreview.Location = New System.Drawing.Point(12, 89)
        Me.GroupBoxPreview.Name = "GroupBoxPreview"
        Me.GroupBoxPreview.Size = New System.Drawing.Size(344, 322)
        Me.GroupBoxPreview.TabIndex = 16
        Me.GroupBoxPreview.TabStop = False
        Me.GroupBoxPreview.Text = "Preview"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(6, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 297)
        Me.Panel1.TabIndex = 8
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(63, 33)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(92, 93)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'GroupBoxOptions
        '
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxOutline)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxCenter)
        Me.GroupBoxOptions.Controls.Add(Me.ComboBoxUnit)
        Me.GroupBoxOptions.Controls.Add(Me.NumericUpDownHeight)
        Me.GroupBoxOptions.Controls.Add(Me.NumericUpDownWidth)
        Me.GroupBoxOptions.Controls.Add(Me.Label3)
        Me.GroupBoxOptions.Controls.Add(Me.Label2)
        Me.GroupBoxOptions.Location = New System.Drawing.Point(362, 89)
        Me.GroupBoxOptions.Name = "GroupBoxOptions"
        Me.GroupBoxOptions.Size = New System.Drawing.Size(227, 282)
        Me.GroupBoxOptions.TabIndex = 17
        Me.GroupBoxOptions.TabStop = False
        Me.GroupBoxOptions.Text = "Options"
        '
        'CheckBoxOutline
        '
        Me.CheckBoxOutline.AutoSize = True
        Me.CheckBoxOutline.Checked = True
        Me.CheckBoxOutline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOutline.Location = New System.Drawing.Point(20, 176)
        Me.CheckBoxOutline.Name = "CheckBoxOutline"
        Me.CheckBoxOutline.Size = New System.Drawing.Size(87, 17)
        Me.CheckBoxOutline.TabIndex = 22
        Me.CheckBoxOutline.Text = "Draw Outline"
        Me.CheckBoxOutline.UseVisualStyleBackColor = True
        '
        'CheckBoxCenter
        '
        Me.CheckBoxCenter.AutoSize = True
        Me.CheckBoxCenter.Checked = True
        Me.CheckBoxCenter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCenter.Location = New System.Drawing.Point(20, 143)
        Me.CheckBoxCenter.Name = "CheckBoxCenter"
        Me.CheckBoxCenter.Size = New System.Drawing.Size(99, 17)
        Me.CheckBoxCenter.TabIndex = 21
        Me.CheckBoxCenter.Text = "Center on page"
        Me.CheckBoxCenter.UseVisualStyleBackColor = True
        '
        'ComboBoxUnit
        '
        Me.ComboBoxUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUnit.FormattingEnabled = True
        Me.ComboBoxUnit.Items.AddRange(New Object() {"Inches", "Cm"})
        Me.ComboBoxUnit.Location = New System.Drawing.Point(140, 55)
        Me.ComboBoxUnit.Name = "ComboBoxUnit"
        Me.ComboBoxUnit.Size = New System.Drawing.Size(70, 21)
        Me.ComboBoxUnit.TabIndex = 19
        '
        'NumericUpDownHeight
        '
        Me.NumericUpDownHeight.DecimalPlaces = 1
        Me.NumericUpDownHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDownHeight.Location = New System.Drawing.Point(60, 75)
        Me.NumericUpDownHeight.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericUpDownHeight.Name = "NumericUpDownHeight"
        Me.NumericUpDownHeight.Size = New System.Drawing.Size(74, 20)
        Me.NumericUpDownHeight.TabIndex = 18
        '
        'NumericUpDownWidth
        '
        Me.NumericUpDownWidth.DecimalPlaces = 1
        Me.NumericUpDownWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDownWidth.Location = New System.Drawing.Point(59, 41)
        Me.NumericUpDownWidth.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.NumericUpDownWidth.Name = "NumericUpDownWidth"
        Me.NumericUpDownWidth.Size = New System.Drawing.Size(75, 20)
        Me.NumericUpDownWidth.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Height"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Width"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(469, 377)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(58, 28)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "Print"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(533, 377)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(56, 28)
        Me.cmdCancel.TabIndex = 19
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 423)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBoxOptions)
        Me.Controls.Add(Me.GroupBoxPreview)
        Me.Controls.Add(Me.GroupBoxPrinter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print"
        Me.GroupBoxPrinter.ResumeLayout(False)
        Me.GroupBoxPrinter.PerformLayout()
        CType(Me.PictureBoxPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPreview.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxOptions.ResumeLayout(False)
        Me.GroupBoxOptions.PerformLayout()
        CType(Me.NumericUpDownHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents GroupBoxPrinter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdChangePrinter As System.Windows.Forms.Button
    Friend WithEvents LabelPrinter As System.Windows.Forms.Label
    Friend WithEvents GroupBoxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxUnit As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDownHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOutline As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCenter As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxPrinter As System.Windows.Forms.PictureBox
End Class
