<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBorder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBorder))
        Me.RadioButtonPlain = New System.Windows.Forms.RadioButton()
        Me.RadioButtonImage = New System.Windows.Forms.RadioButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.RadioButtonCustom = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.PictureBoxCustomThumb = New System.Windows.Forms.PictureBox()
        Me.CtlColorPicker1 = New PhotoFinesse.ctlColorPicker()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBoxCustomThumb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButtonPlain
        '
        Me.RadioButtonPlain.AutoSize = True
        Me.RadioButtonPlain.Checked = True
        Me.RadioButtonPlain.Location = New System.Drawing.Point(22, 26)
        Me.RadioButtonPlain.Name = "RadioButtonPlain"
        Me.RadioButtonPlain.Size = New System.Drawing.Size(48, 17)
        Me.RadioButtonPlain.TabIndex = 0
        Me.RadioButtonPlain.TabStop = True
        Me.RadioButtonPlain.Text = "Plain"
        Me.RadioButtonPlain.UseVisualStyleBackColor = True
        '
        'RadioButtonImage
        '
        Me.RadioButtonImage.AutoSize = True
        Me.RadioButtonImage.Location = New System.Drawing.Point(22, 116)
        Me.RadioButtonImage.Name = "RadioButtonImage"
        Me.RadioButtonImage.Size = New System.Drawing.Size(54, 17)
        Me.RadioButtonImage.TabIndex = 1
        Me.RadioButtonImage.Text = "Image"
        Me.RadioButtonImage.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(41, 139)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(433, 196)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(41, 490)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(47, 29)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.CtlColorPicker1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(41, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(433, 51)
        Me.Panel1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Border Color"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(94, 490)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(60, 28)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'RadioButtonCustom
        '
        Me.RadioButtonCustom.AutoSize = True
        Me.RadioButtonCustom.Location = New System.Drawing.Point(29, 354)
        Me.RadioButtonCustom.Name = "RadioButtonCustom"
        Me.RadioButtonCustom.Size = New System.Drawing.Size(60, 17)
        Me.RadioButtonCustom.TabIndex = 8
        Me.RadioButtonCustom.TabStop = True
        Me.RadioButtonCustom.Text = "Custom"
        Me.RadioButtonCustom.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.PictureBoxCustomThumb)
        Me.Panel2.Controls.Add(Me.cmdOpen)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(41, 377)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(433, 97)
        Me.Panel2.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Allows two images to be blended"
        '
        'cmdOpen
        '
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpen.Location = New System.Drawing.Point(10, 36)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(90, 29)
        Me.cmdOpen.TabIndex = 1
        Me.cmdOpen.Text = "     Open Image"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'PictureBoxCustomThumb
        '
        Me.PictureBoxCustomThumb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxCustomThumb.Location = New System.Drawing.Point(189, 8)
        Me.PictureBoxCustomThumb.Name = "PictureBoxCustomThumb"
        Me.PictureBoxCustomThumb.Size = New System.Drawing.Size(80, 80)
        Me.PictureBoxCustomThumb.TabIndex = 2
        Me.PictureBoxCustomThumb.TabStop = False
        Me.PictureBoxCustomThumb.Visible = False
        '
        'CtlColorPicker1
        '
        Me.CtlColorPicker1.Location = New System.Drawing.Point(83, 13)
        Me.CtlColorPicker1.Name = "CtlColorPicker1"
        Me.CtlColorPicker1.SelectedColor = System.Drawing.Color.White
        Me.CtlColorPicker1.Size = New System.Drawing.Size(25, 25)
        Me.CtlColorPicker1.TabIndex = 3
        '
        'frmBorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 531)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.RadioButtonCustom)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.RadioButtonImage)
        Me.Controls.Add(Me.RadioButtonPlain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBorder"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Border"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBoxCustomThumb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButtonPlain As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonImage As System.Windows.Forms.RadioButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CtlColorPicker1 As PhotoFinesse.ctlColorPicker
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents RadioButtonCustom As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxCustomThumb As System.Windows.Forms.PictureBox
End Class
