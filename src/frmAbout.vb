''' <summary>
''' Checks a registration code against RegCode, ignoring case, and shows the result in the window.
''' UpdateForm reads the code stored under PhotFin/rg/cd and uses it to show or hide the code box,
''' the Register button and the purchase link. A matching typed code is stored as typed, hides the
''' main window's Register item and shows the registered dialog. UpdateForm then runs again so the
''' entry controls disappear. A wrong code only raises a message. The purchase link passes
''' PurchaseURL, in quotes, to xdg-open.
''' </summary>
Public Class frmAbout

    ''' <summary>
    ''' Shows the name and version, and offers the code box, Register button and purchase link
    ''' only while the stored code does not match RegCode, ignoring case.
    ''' </summary>
    Public Sub UpdateForm()
        Dim Registered As Boolean = (GetSetting("PhotFin", "rg", "cd", "").ToLower = RegCode.ToString.ToLower)

        LabelName.Text = ApplicationName & " " & VersionNum
        If Registered Then
            LabelStatus.Text = "Registered copy"
        Else
            LabelStatus.Text = "Unregistered copy: saved and printed images carry a watermark."
        End If
        LabelCode.Visible = Not Registered
        TextBoxCode.Visible = Not Registered
        cmdRegister.Visible = Not Registered
        LinkLabelPurchase.Visible = Not Registered
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        If TextBoxCode.Text.ToLower = RegCode.ToString.ToLower Then
            SaveSetting("PhotFin", "rg", "cd", TextBoxCode.Text)
            frmMain.ToolStripRegister.Visible = False
            frmRegistered.ShowDialog()
            UpdateForm()
        Else
            MsgBox("The registration code is not valid.", MsgBoxStyle.Exclamation, "Register")
        End If
    End Sub

    Private Sub LinkLabelPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPurchase.LinkClicked
        Process.Start("xdg-open", """" & PurchaseURL & """")
    End Sub

End Class
