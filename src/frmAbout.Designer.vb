<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.LabelCode = New System.Windows.Forms.Label()
        Me.TextBoxCode = New System.Windows.Forms.TextBox()
        Me.cmdRegister = New System.Windows.Forms.Button()
        Me.LinkLabelPurchase = New System.Windows.Forms.LinkLabel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelName
        '
        Me.LabelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelName.Location = New System.Drawing.Point(12, 12)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(336, 24)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Photo Finesse"
        '
        'LabelStatus
        '
        Me.LabelStatus.Location = New System.Drawing.Point(12, 44)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(336, 32)
        Me.LabelStatus.TabIndex = 1
        Me.LabelStatus.Text = "Unregistered copy"
        '
        'LabelCode
        '
        Me.LabelCode.AutoSize = True
        Me.LabelCode.Location = New System.Drawing.Point(12, 86)
        Me.LabelCode.Name = "LabelCode"
        Me.LabelCode.Size = New System.Drawing.Size(98, 13)
        Me.LabelCode.TabIndex = 2
        Me.LabelCode.Text = "Registration code:"
        '
        'TextBoxCode
        '
        Me.TextBoxCode.Location = New System.Drawing.Point(12, 104)
        Me.TextBoxCode.Name = "TextBoxCode"
        Me.TextBoxCode.Size = New System.Drawing.Size(250, 20)
        Me.TextBoxCode.TabIndex = 3
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(273, 102)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(75, 23)
        Me.cmdRegister.TabIndex = 4
        Me.cmdRegister.Text = "Register"
        Me.cmdRegister.UseVisualStyleBackColor = True
        '
        'LinkLabelPurchase
        '
        Me.LinkLabelPurchase.AutoSize = True
        Me.LinkLabelPurchase.Location = New System.Drawing.Point(12, 136)
        Me.LinkLabelPurchase.Name = "LinkLabelPurchase"
        Me.LinkLabelPurchase.Size = New System.Drawing.Size(150, 13)
        Me.LinkLabelPurchase.TabIndex = 5
        Me.LinkLabelPurchase.TabStop = True
        Me.LinkLabelPurchase.Text = "Purchase a registration code"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(273, 160)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 195)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.LinkLabelPurchase)
        Me.Controls.Add(Me.cmdRegister)
        Me.Controls.Add(Me.TextBoxCode)
        Me.Controls.Add(Me.LabelCode)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.LabelName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents LabelCode As System.Windows.Forms.Label
    Friend WithEvents TextBoxCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents LinkLabelPurchase As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
