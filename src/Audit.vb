Imports System.Data.OleDb
Imports System.Configuration

Namespace Passwordstate
    Public Module Audit

        ''' <summary>
        ''' Writes one row to the auditing table, stamped with the current time.
        ''' </summary>
        Public Sub AddAuditing(activity As String, description As String, passwordListID As Integer, passwordID As Integer)

            Dim con As OleDbConnection = Nothing, cmd As OleDbCommand = Nothing

            ' The provider name is put in front of the configured string; if the
            ' PasswordstateConnectionString entry is absent, ConnectionStrings returns Nothing and
            ' this line throws.
            con = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            con.Open()

            ' The ? markers are bound by position, so the AddWithValue calls below must stay in
            ' the order of the column list; their names are only labels.
            cmd = New OleDbCommand("INSERT INTO [Auditing] ([DateTime], [Activity], [Description], [PasswordListID], [PasswordID]) VALUES (?, ?, ?, ?, ?)", con)
            cmd.Parameters.AddWithValue("DateTime", DateTime.Now)
            cmd.Parameters.AddWithValue("Activity", activity)
            cmd.Parameters.AddWithValue("Description", description)
            cmd.Parameters.AddWithValue("PasswordListID", passwordListID)
            cmd.Parameters.AddWithValue("PasswordID", passwordID)
            cmd.ExecuteNonQuery()

            cmd.Dispose()
            con.Dispose()

        End Sub

    End Module
End Namespace
