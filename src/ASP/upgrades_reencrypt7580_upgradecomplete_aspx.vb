' Builds the control tree for a page that appears after a re-encryption upgrade. The head holds an
' icon link, a stylesheet, script includes, an empty title and a literal. The form holds Telerik
' script, window and AJAX managers, a logo, an image and four link buttons, with static markup in
' between. The constructor fills three shared fields once for the type. FrameworkInitialize then
' points each instance at the shared string resource and runs __BuildControlTree, which calls
' __BuildControlHead1 and __BuildControlform1. Those call the per-control builders in the order
' the markup renders. Finally, request input validation is switched on.
Namespace ASP
    ''' <summary>
    ''' Implementing IRequiresSessionState gives each request to this page read/write access to
    ''' session state, and the control fields assigned below are declared in the inherited base
    ''' class.
    ''' </summary>
    Public Class upgrades_reencrypt7580_upgradecomplete_aspx
        Inherits Global.upgrades_reencrypt7580_upgradecomplete
        Implements Global.System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by all instances of the page; once it is set True, later constructors skip the
        ''' resource read and the dependency setup.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Holds the page's string resource; CreateResourceBasedLiteralControl calls take character
        ''' offsets into it once SetStringResourcePointer has attached it to an instance.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped dependency list for the .aspx file and its .vb code file, built once and
        ''' attached to every instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/upgrades/reencrypt7580/upgradecomplete.aspx"
            If Not upgrades_reencrypt7580_upgradecomplete_aspx.__initialized Then
                upgrades_reencrypt7580_upgradecomplete_aspx.__stringResource = Me.ReadStringResource()
                ' A bound of 1 gives a two-element array, indexes 0 and 1.
                Dim dependencies(1) As String
                dependencies(0) = "~/upgrades/reencrypt7580/upgradecomplete.aspx"
                dependencies(1) = "~/upgrades/reencrypt7580/upgradecomplete.aspx.vb"
                upgrades_reencrypt7580_upgradecomplete_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                upgrades_reencrypt7580_upgradecomplete_aspx.__initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops the framework from wiring handlers such as Page_Load by name, so
        ''' page events reach only handlers attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As Global.System.Web.UI.HtmlControls.HtmlLink
            Dim link As New Global.System.Web.UI.HtmlControls.HtmlLink()
            ' HtmlLink has no typed rel or type properties, so these values go through
            ' IAttributeAccessor and render as plain attributes.
            CType(link, Global.System.Web.UI.IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            CType(link, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "image/x-icon")
            link.Href = "~/images/favicon.ico"
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As Global.System.Web.UI.HtmlControls.HtmlLink
            Dim link As New Global.System.Web.UI.HtmlControls.HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            CType(link, Global.System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As Global.System.Web.UI.HtmlControls.HtmlTitle
            ' The title is added empty, so any title text has to be set at run time.
            Dim title As New Global.System.Web.UI.HtmlControls.HtmlTitle()
            Return title
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllitHead() As Global.System.Web.UI.WebControls.Literal
            Dim literal As New Global.System.Web.UI.WebControls.Literal()
            ' Storing the control in the base-class field lets the code-behind write extra head
            ' content into it.
            Me.litHead = literal
            literal.ID = "litHead"
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As Global.System.Web.UI.HtmlControls.HtmlHead
            Dim head As New Global.System.Web.UI.HtmlControls.HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(head, Global.System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            ' This is raw markup, so the root-relative script paths are emitted exactly as written
            ' and are not resolved against the application path the way "~" URLs are.
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8000.min.js""></script>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControllitHead())
            ' Resource literals on this page take contiguous slices of the shared resource: this
            ' one covers 0 to 2265, then the form uses 2265+439=2704, 2704+604=3308 and
            ' 3308+1457=4765, so editing one length shifts every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 2265, True))
            Return head
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Global.Telerik.Web.UI.RadScriptManager
            Dim scriptManager As New Global.Telerik.Web.UI.RadScriptManager()
            Me.RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            ' The value is in seconds, so partial postbacks may run for up to an hour before the
            ' client times out.
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlPopupWindow() As Global.Telerik.Web.UI.RadWindowManager
            Dim windowManager As New Global.Telerik.Web.UI.RadWindowManager()
            Me.PopupWindow = windowManager
            ' The page's stylesheet theme is applied before the explicit settings below, so each
            ' of those settings overrides any skin value for the same property.
            windowManager.ApplyStyleSheetSkin(Me)
            windowManager.ID = "PopupWindow"
            windowManager.Skin = "Metro"
            windowManager.Width = New Global.System.Web.UI.WebControls.Unit(400.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
            windowManager.Height = New Global.System.Web.UI.WebControls.Unit(200.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
            windowManager.VisibleStatusbar = False
            windowManager.Modal = True
            ' The flags combine, so windows from this manager may be resized and moved, and no
            ' other behaviour is enabled.
            windowManager.Behaviors = Global.Telerik.Web.UI.WindowBehaviors.Resize Or Global.Telerik.Web.UI.WindowBehaviors.Move
            windowManager.VisibleTitlebar = True
            windowManager.AutoSizeBehaviors = Global.Telerik.Web.UI.WindowAutoSizeBehaviors.WidthProportional Or Global.Telerik.Web.UI.WindowAutoSizeBehaviors.HeightProportional
            windowManager.ShowContentDuringLoad = False
            windowManager.ReloadOnShow = False
            windowManager.VisibleOnPageLoad = False
            ' With DestroyOnClose, a closed window is removed from the page rather than hidden,
            ' and ReloadOnShow False keeps reopened content from being refetched.
            windowManager.DestroyOnClose = True
            windowManager.KeepInScreenBounds = True
            ' This names a client-side JavaScript function, so the name must match a function
            ' defined in the page's script.
            windowManager.OnClientDragStart = "WindowDragStart"
            ' The high z-index is forced with !important so the modal windows stack above other
            ' page content.
            CType(windowManager, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "z-index: 7002 !important;")
            Return windowManager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As Global.Telerik.Web.UI.RadAjaxManager
            Dim ajaxManager As New Global.Telerik.Web.UI.RadAjaxManager()
            Me.RadAjaxManager1 = ajaxManager
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' The timeout goes through SetAttribute as a string rather than a typed property, so
            ' it is kept as a plain attribute on the control.
            CType(ajaxManager, Global.System.Web.UI.IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ajaxManager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlPasswordstateLogo() As Global.System.Web.UI.HtmlControls.HtmlImage
            Dim logo As New Global.System.Web.UI.HtmlControls.HtmlImage()
            Me.PasswordstateLogo = logo
            logo.ID = "PasswordstateLogo"
            logo.Src = "/images/logos/passwordstate_logo.png"
            logo.Alt = "Passwordstate Home Page"
            CType(logo, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "float: left; border-style: none; margin-left: -3px; padding-right: 10px;")
            Return logo
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlImage1() As Global.System.Web.UI.WebControls.Image
            Dim image As New Global.System.Web.UI.WebControls.Image()
            Me.Image1 = image
            image.ApplyStyleSheetSkin(Me)
            image.ID = "Image1"
            image.ImageUrl = "~/images/importantchanges.png"
            image.ImageAlign = Global.System.Web.UI.WebControls.ImageAlign.Baseline
            Return image
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlExportKeysButton() As Global.System.Web.UI.WebControls.LinkButton
            Dim button As New Global.System.Web.UI.WebControls.LinkButton()
            Me.ExportKeysButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ExportKeysButton"
            button.CssClass = "stLink2"
            ' Clicks post back without running any validators on the page.
            button.CausesValidation = False
            ' The client handler runs first, and a false return value cancels the LinkButton's
            ' postback; a true return value lets it proceed.
            button.OnClientClick = "return OpenZipWindow();"
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(button, Global.System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("Export Encryption Keys"))
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlStartButton() As Global.System.Web.UI.WebControls.LinkButton
            Dim button As New Global.System.Web.UI.WebControls.LinkButton()
            Me.StartButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "StartButton"
            button.CssClass = "stLink2"
            button.CausesValidation = False
            ' The right margin separates this button from the export link that precedes it in the
            ' markup.
            CType(button, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "margin-right: 20px;")
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(button, Global.System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("Start Passwordstate"))
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlExportButton() As Global.System.Web.UI.WebControls.LinkButton
            Dim button As New Global.System.Web.UI.WebControls.LinkButton()
            Me.ExportButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ExportButton"
            button.CausesValidation = False
            ' Hidden with CSS rather than Visible=False, so the button is still rendered into the
            ' form and stays addressable from client script while unseen.
            CType(button, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlExportButton2() As Global.System.Web.UI.WebControls.LinkButton
            Dim button As New Global.System.Web.UI.WebControls.LinkButton()
            Me.ExportButton2 = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ExportButton2"
            button.CausesValidation = False
            CType(button, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As Global.System.Web.UI.HtmlControls.HtmlForm
            Dim form As New Global.System.Web.UI.HtmlControls.HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(form, Global.System.Web.UI.IParserAccessor)
            ' The whitespace literals keep the indentation of the source markup in the rendered
            ' output.
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "    "))
            ' The script manager is added ahead of the window and AJAX managers, which need one on
            ' the page.
            parser.AddParsedSubObject(Me.__BuildControlRadScriptManager1())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "     "))
            parser.AddParsedSubObject(Me.__BuildControlPopupWindow())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2265, 439, True))
            parser.AddParsedSubObject(Me.__BuildControlPasswordstateLogo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2704, 604, True))
            parser.AddParsedSubObject(Me.__BuildControlImage1())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3308, 1457, True))
            parser.AddParsedSubObject(Me.__BuildControlExportKeysButton())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & "                    "))
            parser.AddParsedSubObject(Me.__BuildControlStartButton())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                " & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlExportButton())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlExportButton2())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As upgrades_reencrypt7580_upgradecomplete_aspx)
            ' View state for this page is encrypted on every request, whatever the individual
            ' controls ask for.
            __ctrl.ViewStateEncryptionMode = Global.System.Web.UI.ViewStateEncryptionMode.Always
            ' Culture is set up before any control is created, so culture-dependent formatting in
            ' the builders already uses it.
            Me.InitializeCulture()
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
            ' Each AddParsedSubObject appends in order, so the sequence of calls here is the order
            ' of the rendered document.
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControlHead1())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<body class=""PageBackground"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("            " & vbCrLf & "</body>" & vbCrLf & "</html>"))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, before the resource and the control tree are
            ' attached to this instance.
            MyBase.FrameworkInitialize()
            ' This must come before __BuildControlTree, because every
            ' CreateResourceBasedLiteralControl call reads through this pointer at offsets
            ' starting from 0.
            Me.SetStringResourcePointer(upgrades_reencrypt7580_upgradecomplete_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Attaches the shared dependency list built in the constructor to this instance.
            Me.AddWrappedFileDependencies(upgrades_reencrypt7580_upgradecomplete_aspx.__fileDependencies)
            ' Marks the request so that form, query string and cookie values are checked for
            ' dangerous input when they are read later in the request.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant for this page type, which stays the same on every request.
            Return 2133372959
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
            ' Request handling is left entirely to the base page.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
