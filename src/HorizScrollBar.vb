Public Class HorizScrollBar
    ''' <summary>
    ''' Holds the highest value a user can reach, as the caller set it. HScrollBar1.Maximum is kept
    ''' larger.
    ''' </summary>
    Private m_MaxValue As Integer

    Private Sub HorizScrollBar_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each time a child control is added, the labels and scroll bar are pinned to the left
        ' edge and stretched to full width.
        LabelHeader.Left = 0
        LabelValue.Left = 0
        LabelHeader.Width = Me.Width
        LabelValue.Width = Me.Width
        HScrollBar1.Left = 0
        HScrollBar1.Width = Me.Width
    End Sub

    Private Sub HorizScrollBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Height is forced back to 75 on every resize, so only the width follows the caller.
        Me.Height = 75
        LabelHeader.Width = Me.Width
        LabelValue.Width = Me.Width
        HScrollBar1.Width = Me.Width
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        LabelValue.Text = HScrollBar1.Value
        ' ValueChanged fires repeatedly while the thumb is dragged. The timer polls the mouse so
        ' that ValueSet waits until release.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim lState As Integer
        ' Zero means the left mouse button is up, so ValueSet is raised once, after the user lets
        ' go, and polling stops.
        lState = Control.MouseButtons And MouseButtons.Left
        If lState = 0 Then
            Timer1.Enabled = False
            RaiseEvent ValueSet()
        End If
    End Sub

    Public Event ValueSet()

    Public Property ScrollValue() As Integer
        Get
            Return HScrollBar1.Value
        End Get
        Set(ByVal Value As Integer)
            HScrollBar1.Value = Value
            ' The label is written here too, because assigning an unchanged value raises no
            ' ValueChanged.
            LabelValue.Text = Value
        End Set
    End Property

    Public Property HeaderText() As String
        Get
            Return LabelHeader.Text
        End Get
        Set(ByVal Value As String)
            LabelHeader.Text = Value
        End Set
    End Property

    Public Property MinValue() As Integer
        Get
            Return HScrollBar1.Minimum
        End Get
        Set(ByVal Value As Integer)
            HScrollBar1.Minimum = Value
        End Set
    End Property

    Public Property MaxValue() As Integer
        Get
            Return m_MaxValue
        End Get
        Set(ByVal Value As Integer)
            m_MaxValue = Value
            ' A scroll bar's user-reachable top is Maximum - LargeChange + 1. With MaxValue 100
            ' and LargeChange 10, Maximum becomes 109 and the thumb stops at 100. The current
            ' LargeChange is read only here.
            HScrollBar1.Maximum = m_MaxValue - 1 + HScrollBar1.LargeChange
        End Set
    End Property
End Class
