Imports System.IO
Imports System.Net
Imports Ionic.Zip
Imports Xunit

Public Class SiteTests

    Private Const Page As String = "upgradecomplete.aspx"

    <Fact>
    Public Sub FirstLoadFinishesTheUpgrade()
        Using site As New Site()
            ' The keys are read before the page loads because the first load drops these columns;
            ' splitting on a space assumes that neither key contains a space.
            Dim keys As String() = site.Sql("SELECT EncryptionKey1 || ' ' || EncryptionKey2 FROM SystemSettings").Split(" "c)
            ' A Secret1 left in web.config is replaced; the absent Secret2 is added.
            Dim webConfig As String = Path.Combine(site.Folder, "site", "web.config")
            File.WriteAllText(webConfig, File.ReadAllText(webConfig).Replace("<appSettings />", "<appSettings><add key=""Secret1"" value=""stale"" /></appSettings>"))
            ' What the session holds before the load stays in it.
            site.Post("zippassword.aspx", Site.Text(site.Get("zippassword.aspx")), "ZipPasswordTextBox", "given before", "OKButton", "OK")

            ' This first GET of the page is the load that runs the upgrade steps.
            Dim response = site.Get(Page)
            Dim html As String = Site.Text(response)

            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            ' (?s) lets .* span lines, so the pattern checks only that these parts appear in this
            ' order.
            Assert.Matches("(?s)<link[^>]*favicon.*<link[^>]*stylesheet.*<script[^>]*jquery.*<style type=""text/css"">.*\.stLink2_Disabled.*</style>.*function OpenZipWindow\(\).*function ClickExport2Button\(\).*</head>" &
                           ".*<body class=""PageBackground"">.*<img[^>]*passwordstate_logo.png.*<img[^>]*importantchanges.png.*<a[^>]*id=""ExportKeysButton""[^>]*OpenZipWindow[^>]*>Export Encryption Keys</a>" &
                           ".*<a id=""StartButton"" class=""aspNetDisabled stLink2_Disabled""[^>]*>Start.*</div>\s*</div>\s*</div>\s*</div>.*id=""ExportButton"".*id=""ExportButton2""", html)

            ' With 64-character keys, Length \ 2 is 32, so Substring(32) is the half kept in the
            ' database and Substring(0, 32) is the half written to web.config; the false
            ' MaintenanceMode prints as 0.
            Assert.Equal("0|" & keys(0).Substring(32) & "|" & keys(1).Substring(32), site.Sql("SELECT MaintenanceMode, Secret3, Secret4 FROM SystemSettings"))
            Assert.DoesNotContain("EncryptionKey", site.Sql("SELECT name FROM pragma_table_info('SystemSettings')"))
            Assert.Equal(keys(0).Substring(0, 32), site.AppSetting("Secret1"))
            Assert.Equal(keys(1).Substring(0, 32), site.AppSetting("Secret2"))

            ' Saving web.config restarts the site; the page's encrypted view state still posts back.
            Assert.Equal(HttpStatusCode.OK, site.Post(Page, html, "__EVENTTARGET", "").StatusCode)
            ' Posting ExportButton2 with the first page's html must still give a zip, and it opens
            ' with the password entered before the load, so that session value was kept.
            Using archive = ZipFile.Read(site.Post(Page, html, "__EVENTTARGET", "ExportButton2").Content.ReadAsStream())
                ' ExtractWithPassword throws on a wrong password, so reaching the end proves the
                ' password.
                archive(0).ExtractWithPassword(New MemoryStream(), "given before")
            End Using
        End Using
    End Sub

    ''' <summary>Opens the page and exports the keys with the password; returns the page and the zip.</summary>
    Private Shared Function Export(site As Site, password As String) As (Page As String, Zip As Byte())
        Dim html As String = Site.Text(site.Get(Page))
        Dim window As String = Site.Text(site.Get("zippassword.aspx"))

        ' An empty password must produce the message and none of the opener script.
        window = Site.Text(site.Post("zippassword.aspx", window, "ZipPasswordTextBox", "", "OKButton", "OK"))
        Assert.Contains("Please enter a password for the zip file.", window)
        Assert.DoesNotContain("window.opener", window)

        window = Site.Text(site.Post("zippassword.aspx", window, "ZipPasswordTextBox", password, "OKButton", "OK"))
        Assert.Contains("window.opener.__doPostBack('ExportButton', ''); window.close();", window)

        ' Does what the window's script would do in a browser: posts the opener back as if
        ' ExportButton were clicked.
        html = Site.Text(site.Post(Page, html, "__EVENTTARGET", "ExportButton"))
        ' After the export, the export link is disabled, Start is enabled, and the page calls
        ' ClickExport2Button to fetch the zip.
        Assert.Matches("<a id=""ExportKeysButton"" class=""aspNetDisabled stLink2_Disabled"">", html)
        Assert.Matches("<a id=""StartButton"" class=""stLink2""[^>]*href=""javascript:__doPostBack", html)
        Assert.Contains("ClickExport2Button();", html)

        ' The ExportButton2 postback answers with the zip itself.
        Dim response = site.Post(Page, html, "__EVENTTARGET", "ExportButton2")
        Assert.Equal("application/zip", response.Content.Headers.ContentType.MediaType)
        Return (html, response.Content.ReadAsByteArrayAsync().Result)
    End Function

    <Fact>
    Public Sub ExportGivesTheSecretsInAPasswordProtectedZip()
        Using site As New Site()
            Dim zip As Byte() = Export(site, "zip password").Zip

            Using archive = ZipFile.Read(New MemoryStream(zip))
                Dim entry = archive("passwordstate_keys.txt")
                ' The entry must be AES-256 encrypted, and the wrong password must be refused.
                Assert.Equal(EncryptionAlgorithm.WinZipAes256, entry.Encryption)
                Assert.Throws(Of BadPasswordException)(Sub() entry.ExtractWithPassword(New MemoryStream(), "wrong"))
                Dim content As New MemoryStream()
                entry.ExtractWithPassword(content, "zip password")
                ' Carriage returns are removed, so the lines compare with LF endings only.
                Dim secrets As String = Text.Encoding.UTF8.GetString(content.ToArray()).Replace(vbCr, "")
                Dim database As String() = site.Sql("SELECT Secret3 || ' ' || Secret4 FROM SystemSettings").Split(" "c)
                Assert.Contains($"Secret1 = {site.AppSetting("Secret1")}{vbLf}Secret2 = {site.AppSetting("Secret2")}{vbLf}Secret3 = {database(0)}{vbLf}Secret4 = {database(1)}{vbLf}", secrets)
            End Using

            ' Exactly one audit row, with list and password IDs 0.
            Assert.Equal("1|Encryption Keys Exported|0|0", site.Sql("SELECT count(*), Activity, PasswordListID, PasswordID FROM Auditing"))
        End Using
    End Sub

    <Fact>
    Public Sub StartAfterTheExportRedirectsToTheSite()
        Using site As New Site()
            Dim html As String = Export(site, "zip password").Page

            ' Start is clicked by posting back with StartButton as the event target.
            Dim response = site.Post(Page, html, "__EVENTTARGET", "StartButton")

            Assert.Equal(HttpStatusCode.Redirect, response.StatusCode)
            ' The redirect goes to the site root.
            Assert.Equal("/", response.Headers.Location.OriginalString)
        End Using
    End Sub

End Class
