Imports System.Data.OleDb
Imports System.Configuration
Imports System.Web
Imports System.Web.Configuration

Namespace Passwordstate
    ''' <summary>
    ''' The last steps of the upgrade, run once by the upgrade complete page on its first load. The
    ''' secrets are handed from one step to the next in the session.
    ''' </summary>
    Public Module Upgrade7580

        Public Sub DisableMaintenanceMode()

            Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing

            con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            con.Open()

            cmd = New OleDbCommand("UPDATE [SystemSettings] SET [MaintenanceMode] = ?", con)
            cmd.Parameters.AddWithValue("MaintenanceMode", False)
            cmd.ExecuteNonQuery()

            cmd.Dispose()
            con.Dispose()

        End Sub

        ''' <summary>
        ''' Each key is cut in two halves: its first half goes to web.config (Secret1 for the first
        ''' key, Secret2 for the second) and its second half to the database (Secret3, Secret4), so
        ''' that neither place holds a whole key. Secret1 &amp; Secret3 and Secret2 &amp; Secret4
        ''' give the keys back.
        ''' </summary>
        Public Sub SplitKeysIntoSecrets()

            Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing, dr As OleDbDataReader = Nothing
            Dim key1 As String, key2 As String

            con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            con.Open()

            cmd = New OleDbCommand("SELECT EncryptionKey1, EncryptionKey2 FROM [SystemSettings]", con)
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                While dr.Read()
                    key1 = dr("EncryptionKey1").ToString()
                    key2 = dr("EncryptionKey2").ToString()
                    HttpContext.Current.Session("Secret1") = key1.Substring(0, key1.Length \ 2)
                    HttpContext.Current.Session("Secret2") = key2.Substring(0, key2.Length \ 2)
                    HttpContext.Current.Session("Secret3") = key1.Substring(key1.Length \ 2)
                    HttpContext.Current.Session("Secret4") = key2.Substring(key2.Length \ 2)
                End While
            End If

            dr.Dispose()
            cmd.Dispose()
            con.Dispose()

        End Sub

        Public Sub UpdateKeysInSystemSettings()

            Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing

            con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            con.Open()

            cmd = New OleDbCommand("UPDATE [SystemSettings] SET [Secret3] = ?, [Secret4] = ?", con)
            cmd.Parameters.AddWithValue("Secret3", HttpContext.Current.Session("Secret3"))
            cmd.Parameters.AddWithValue("Secret4", HttpContext.Current.Session("Secret4"))
            cmd.ExecuteNonQuery()

            cmd.Dispose()
            con.Dispose()

        End Sub

        Public Sub DropSystemSettingsFields()

            Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing

            con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            con.Open()

            For Each field As String In {"EncryptionKey1", "EncryptionKey2"}
                cmd = New OleDbCommand("ALTER TABLE [SystemSettings] DROP COLUMN [" & field & "]", con)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Next

            con.Dispose()

        End Sub

        Public Sub BuildUpdate_ApplyWebConfigChanges()

            Dim config As System.Configuration.Configuration = WebConfigurationManager.OpenWebConfiguration("~")

            Dim appSettings As System.Configuration.AppSettingsSection = TryCast(config.GetSection("appSettings"), System.Configuration.AppSettingsSection)

            For Each secret As String In {"Secret1", "Secret2"}
                If appSettings.Settings(secret) Is Nothing Then
                    appSettings.Settings.Add(secret, HttpContext.Current.Session(secret).ToString())
                Else
                    appSettings.Settings(secret).Value = HttpContext.Current.Session(secret).ToString()
                End If
            Next

            config.Save(ConfigurationSaveMode.Modified)

        End Sub

    End Module
End Namespace
