''' <summary>
''' Shows a fixed 25-by-25 button whose background color is the selected color, set to gray when a
''' child control is added. Clicking the button, or calling SelectColor, opens a color dialog. Only
''' an OK result replaces the color and raises ColorChanged, while a click raises Clicked whatever
''' the dialog returns.
''' </summary>
Public Class ctlColorPicker
    Public Event ColorChanged()
    Public Event Clicked()

    Public Property SelectedColor() As Color
        Get
            SelectedColor = cmdColor.BackColor
        End Get
        Set(ByVal NewColor As Color)
            cmdColor.BackColor = NewColor
        End Set
    End Property

    Private Sub ctlColorPicker_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        cmdColor.Left = 0
        cmdColor.Top = 0
        cmdColor.BackColor = Color.Gray
    End Sub

    Private Sub ctlColorPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any resize is forced back to 25 by 25, and the button is stretched to fill the control.
        Me.Width = 25
        Me.Height = 25
        cmdColor.Width = Me.Width
        cmdColor.Height = Me.Height
    End Sub

    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            cmdColor.BackColor = ColorDialog1.Color
            RaiseEvent ColorChanged()
        End If
        RaiseEvent Clicked()
    End Sub

    Public Sub SelectColor()
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            cmdColor.BackColor = ColorDialog1.Color
            RaiseEvent ColorChanged()
        End If
    End Sub
End Class
