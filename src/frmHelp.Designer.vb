<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
        Me.TextBoxHelp = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBoxHelp
        '
        Me.TextBoxHelp.Location = New System.Drawing.Point(12, 12)
        Me.TextBoxHelp.Multiline = True
        Me.TextBoxHelp.Name = "TextBoxHelp"
        Me.TextBoxHelp.ReadOnly = True
        Me.TextBoxHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxHelp.Size = New System.Drawing.Size(456, 300)
        Me.TextBoxHelp.TabIndex = 0
        Me.TextBoxHelp.Text = "Open: click Open, or File > Open, and choose a JPEG, PNG or GIF photo. It is shown fitted in the window." & vbCrLf & vbCrLf & _
            "Crop/Zoom: drag the Zoom slider to enlarge the photo, then drag the photo to show the part you want. Size/Ratio crops it to the whole image, a square, the original shape turned on its side, or a Custom Size that you enter." & vbCrLf & vbCrLf & _
            "Border: tick Create Border, and set its Width, Curve and Fade with the sliders. Click Change, or the swatch, to choose a plain colour, a border picture or a picture of your own." & vbCrLf & vbCrLf & _
            "Color: the Brightness and Contrast sliders; the middle leaves the photo as it is." & vbCrLf & vbCrLf & _
            "Effects: choose None, Sepia, Canvas or Cartoon, and set the effect with its sliders." & vbCrLf & vbCrLf & _
            "Save and print: Save or Save As writes the finished photo as JPEG, PNG or GIF, by the ending of its name. Print shows a preview of the page, where you set the size, then prints it."
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(393, 322)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmHelp
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(480, 357)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.TextBoxHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelp"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Using Photo Finesse"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxHelp As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
