Public Class frmUpdate

    Private Const CtlMargin As Integer = 12

    ''' <summary>
    ''' Fits the dialog round the message in Label2 and puts the buttons under it.
    ''' </summary>
    Public Sub AdjustSize()
        Label2.Size = Label2.GetPreferredSize(Size.Empty)
        cmdDownload.Top = Label2.Bottom + CtlMargin
        cmdClose.Top = cmdDownload.Top
        Me.ClientSize = New Size(Math.Max(Math.Max(Label1.Right, Label2.Right), cmdClose.Right) + CtlMargin, _
            cmdClose.Bottom + CtlMargin)
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        Process.Start("xdg-open", "http://www.examplevendor.example")
    End Sub

End Class
