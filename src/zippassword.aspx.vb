Imports System.Web
Imports System.Web.UI

Public Class upgrades_reencrypt7580_zippassword
    Inherits System.Web.UI.Page

    Protected Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

        ' An empty box only shows the message: nothing goes into the session and no script is
        ' emitted, so the opener page stays as it is.
        If ZipPasswordTextBox.Text = "" Then
            MessageLabel.Text = "Please enter a password for the zip file."
        Else
            ' ExportButton2_Click of the opener protects the zip file with this password.
            Session("ZipProtection") = ZipPasswordTextBox.Text
            ' Runs when this response loads: it posts the opener back as if ExportButton were
            ' clicked, then closes this window.
            ClientScript.RegisterStartupScript(Me.[GetType](), "JavaScript", "window.opener.__doPostBack('ExportButton', ''); window.close();", True)
        End If

    End Sub
End Class
