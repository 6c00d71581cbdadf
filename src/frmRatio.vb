Public Class frmRatio

    Public Cancelled As Boolean

    ''' <summary>
    ''' Called before each ShowDialog. The boxes start at the last accepted custom size, and any
    ''' close but OK reports cancelled.
    ''' </summary>
    Public Sub Setup()
        Cancelled = True
        If CustomSizeWidth > 0 And CustomSizeHeight > 0 Then
            NumericUpDownWidth.Value = CustomSizeWidth
            NumericUpDownHeight.Value = CustomSizeHeight
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A ratio further than MaxAspectRatio from square is refused and the dialog stays open.
        If NumericUpDownWidth.Value / NumericUpDownHeight.Value > MaxAspectRatio Or _
                NumericUpDownHeight.Value / NumericUpDownWidth.Value > MaxAspectRatio Then
            MsgBox("The width and height may be at most " & MaxAspectRatio & " times apart.", MsgBoxStyle.Exclamation, "Custom Size")
            Exit Sub
        End If
        CustomSizeWidth = NumericUpDownWidth.Value
        CustomSizeHeight = NumericUpDownHeight.Value
        Cancelled = False
        Close()
    End Sub

End Class
