Imports System.IO
Imports Ionic.Zip
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.Configuration

''' <summary>
''' Finishes an upgrade and lets the user download the encryption key secrets before leaving. The
''' first non-postback load runs the Upgrade7580 steps and keeps the Start button disabled. Clicking
''' Export enables Start and queues a client-side call to ClickExport2Button. ExportButton2_Click
''' uses GetSplitKeys to put four secrets in session, then streams them as an AES-256 zip protected
''' by the session's ZipProtection value. Start abandons the session and returns to the site root.
''' </summary>
Public Class upgrades_reencrypt7580_upgradecomplete
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The upgrade steps run only on the first load, so postbacks from the export and start
        ' buttons don't repeat them.
        If Not Page.IsPostBack Then

            litHead.Text = System.Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()

            ' Start stays disabled until an export click enables it, so the user must export the
            ' keys before continuing.
            StartButton.Enabled = False
            StartButton.OnClientClick = Nothing
            StartButton.CssClass = "stLink2_Disabled"

            ' These five shared calls run in this fixed order, and an exception from any one stops
            ' the rest.
            Passwordstate.Upgrade7580.DisableMaintenanceMode()

            Passwordstate.Upgrade7580.SplitKeysIntoSecrets()

            Passwordstate.Upgrade7580.UpdateKeysInSystemSettings()

            Passwordstate.Upgrade7580.DropSystemSettingsFields()

            Passwordstate.Upgrade7580.BuildUpdate_ApplyWebConfigChanges()

        End If
    End Sub

    Protected Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        ' Abandoning the session discards the Secret1–Secret4 values that the export placed there.
        Session.Abandon()
        Response.Redirect("/")
    End Sub

    Protected Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click

        ExportKeysButton.Enabled = False
        ExportKeysButton.OnClientClick = Nothing
        ExportKeysButton.CssClass = "stLink2_Disabled"

        ' Start becomes usable only after the export has been requested.
        StartButton.Enabled = True
        StartButton.Attributes("OnClick") = ""
        StartButton.CssClass = "stLink2"

        ' Queues the client function ClickExport2Button to run when the returned page loads; the
        ' download itself is produced by ExportButton2_Click.
        ScriptManager.RegisterStartupScript(Me, Me.[GetType](), "JavaScript", "ClickExport2Button();", True)

    End Sub

    Protected Sub ExportButton2_Click(sender As Object, e As EventArgs) Handles ExportButton2.Click

        Dim path As String = Server.MapPath("~")
        Dim filename As String, message As String = ""

        ' Fills Session Secret1–Secret4, which the message below reads.
        GetSplitKeys()

        message = "Passwordstate Split Secrets" & System.Environment.NewLine
        message += "----------------------------------------------------------------------------------------------------------------------------------------------------" & System.Environment.NewLine
        message += "Secret1 = " & HttpContext.Current.Session("Secret1") & System.Environment.NewLine
        message += "Secret2 = " & HttpContext.Current.Session("Secret2") & System.Environment.NewLine
        message += "Secret3 = " & HttpContext.Current.Session("Secret3") & System.Environment.NewLine
        message += "Secret4 = " & HttpContext.Current.Session("Secret4") & System.Environment.NewLine

        ' Removes any leftover keys text file under upload both before and after the export; the
        ' zip entry itself is built in memory.
        If System.IO.File.Exists(path + "upload\" + "passwordstate_keys.txt") Then
            System.IO.File.Delete(path + "upload\" + "passwordstate_keys.txt")
        End If

        Response.Clear()
        ' Clear drops any queued page output, and unbuffered output lets the zip stream straight
        ' to the client.
        Response.BufferOutput = False
        filename = String.Format("passwordstate-keys-{0}.zip", DateTime.Now.ToString("yyyy-MMM-dd-HHmmss"))
        Response.ContentType = "application/zip"
        Response.AddHeader("content-disposition", "inline; filename=""" & filename & """")

        Using zip As ZipFile = New ZipFile
            zip.Password = CStr(Session("ZipProtection"))
            zip.Encryption = EncryptionAlgorithm.WinZipAes256
            ' UTF8Encoding(False) writes the text without a byte-order mark.
            zip.AddEntry("passwordstate_keys.txt", message, New System.Text.UTF8Encoding(False))
            zip.Save(Response.OutputStream)
        End Using

        Response.Close()

        If System.IO.File.Exists(path + "upload\" + "passwordstate_keys.txt") Then
            System.IO.File.Delete(path + "upload\" + "passwordstate_keys.txt")
        End If

        ' The zip password is removed once used, so a later export needs it set again.
        Session.Remove("ZipProtection")

        Passwordstate.Audit.AddAuditing("Encryption Keys Exported", HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") exported the encryption keys to a password protected zip file.", 0, 0)

        ' Ending the response stops page processing, so no page markup follows the zip bytes.
        HttpContext.Current.Response.End()

    End Sub

    Public Shared Sub GetSplitKeys()

        Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing, dr As OleDbDataReader = Nothing
        Dim sqlQuery As String = ""

        ' The configured SQL connection string is opened through OLE DB by prefixing the SQLNCLI11
        ' provider.
        con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
        con.Open()

        sqlQuery = "SELECT Secret3, Secret4 FROM [SystemSettings]"
        cmd = New OleDbCommand(sqlQuery, con)
        dr = cmd.ExecuteReader

        ' If several rows exist, the last row's values win; with no rows, Secret3 and Secret4 keep
        ' whatever the session already held.
        If dr.HasRows Then
            While dr.Read()
                HttpContext.Current.Session("Secret3") = dr("Secret3").ToString()
                HttpContext.Current.Session("Secret4") = dr("Secret4").ToString()
            End While
        End If

        dr.Dispose()
        cmd.Dispose()
        con.Dispose()


        '----------------------------------------------------------------------------------
        ' read secrets 1 and 2 from web.config file
        Dim config As System.Configuration.Configuration = WebConfigurationManager.OpenWebConfiguration("~")

        Dim appSettings As System.Configuration.AppSettingsSection = TryCast(config.GetSection("appSettings"), System.Configuration.AppSettingsSection)

        ' Secrets 1 and 2 come from the root web.config appSettings; a missing key makes Settings
        ' return Nothing, and .Value then throws.
        HttpContext.Current.Session("Secret1") = appSettings.Settings("Secret1").Value
        HttpContext.Current.Session("Secret2") = appSettings.Settings("Secret2").Value

    End Sub
End Class
