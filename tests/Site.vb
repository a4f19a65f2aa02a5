Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' A fresh site started with stubs/start, as the README starts it, and one browser session on it.
''' </summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' Each Site takes the next port after this one, so sites in one run get distinct ports and run
    ''' folders; the first Site gets 18081.
    ''' </summary>
    Private Shared NextPort As Integer = 18080
    ''' <summary>
    ''' Found by walking up from the test binaries to the first folder that contains stubs/start.
    ''' </summary>
    Public Shared ReadOnly Root As String = FindRoot(AppContext.BaseDirectory)

    Public ReadOnly Folder As String
    Private ReadOnly Client As HttpClient

    Public Sub New()
        Dim port As Integer = Threading.Interlocked.Increment(NextPort)
        Folder = Path.Combine(Root, "run", port.ToString())
        ' Sql, AppSetting and Dispose all expect the start script to have put the site's files and
        ' pid files under Folder.
        Run(Path.Combine(Root, "stubs", "start"), port.ToString())
        ' Redirects are not followed, so a test can read the 302 and its Location; the cookie
        ' container keeps the session cookie, which the password window and the upgrade complete
        ' page share.
        Client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {
            .BaseAddress = New Uri($"http://127.0.0.1:{port}/upgrades/reencrypt7580/")}
    End Sub

    ''' <summary>
    ''' Goes up one parent on each call; TrimEnd drops a trailing slash so that GetDirectoryName
    ''' yields the parent and not the same folder. If no ancestor holds stubs/start, the walk ends
    ''' in an exception.
    ''' </summary>
    Private Shared Function FindRoot(folder As String) As String
        Return If(File.Exists(Path.Combine(folder, "stubs", "start")), folder, FindRoot(Path.GetDirectoryName(folder.TrimEnd("/"c))))
    End Function

    ''' <summary>
    ''' Output is read to the end before WaitForExit, so a program that fills the pipe cannot stall
    ''' the wait; a nonzero exit code throws with the output.
    ''' </summary>
    Public Shared Function Run(program As String, ParamArray args() As String) As String
        Dim info As New ProcessStartInfo(program) With {.RedirectStandardOutput = True}
        For Each arg In args
            info.ArgumentList.Add(arg)
        Next
        Using process = Diagnostics.Process.Start(info)
            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            If process.ExitCode <> 0 Then Throw New Exception($"{program} failed: {output}")
            Return output.Trim()
        End Using
    End Function

    ''' <summary>
    ''' sqlite3 prints the columns of a row joined by "|", which the tests compare against, as in
    ''' "0|...".
    ''' </summary>
    Public Function Sql(query As String) As String
        Return Run("sqlite3", Path.Combine(Folder, "site", "App_Data", "database.sqlite"), query)
    End Function

    Public Function AppSetting(key As String) As String
        ' When the key is absent the match fails and its group's Value is "", so this returns an
        ' empty string.
        Return Regex.Match(File.ReadAllText(Path.Combine(Folder, "site", "web.config")), $"key=""{key}"" value=""([^""]*)""").Groups(1).Value
    End Function

    Public Function [Get](page As String) As HttpResponseMessage
        Return Client.GetAsync(page).Result
    End Function

    ''' <summary>Posts the form of a page as the browser would, with its hidden fields.</summary>
    Public Function Post(page As String, html As String, ParamArray fields() As String) As HttpResponseMessage
        ' The hidden inputs, such as view state, are copied from the page's html; the regex
        ' expects the type attribute before name and the value attribute after it.
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)""[^>]* value=""([^""]*)""")
            form(input.Groups(1).Value) = WebUtility.HtmlDecode(input.Groups(2).Value)
        Next
        ' The fields come as name/value pairs and override hidden inputs of the same name; an odd
        ' count throws on the last name.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Client.PostAsync(page, New FormUrlEncodedContent(form)).Result
    End Function

    Public Shared Function Text(response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Client.Dispose()
        ' Stops every process whose id is in a .pid file in the run folder.
        Run("kill", Directory.GetFiles(Folder, "*.pid").Select(Function(pidFile) File.ReadAllText(pidFile).Trim()).ToArray())
    End Sub
End Class
