' Stand-in for Telerik.Web.UI, the control suite the page was written for: only the members the
' page sets. It has no client side; the managers render as plain elements.
Namespace Telerik.Web.UI

    Public Class RadScriptManager
        Inherits System.Web.UI.ScriptManager
    End Class

    Public Class RadAjaxManager
        Inherits System.Web.UI.WebControls.WebControl
    End Class

    <Flags>
    Public Enum WindowBehaviors
        Resize = 1
        Move = 2
    End Enum

    <Flags>
    Public Enum WindowAutoSizeBehaviors
        WidthProportional = 1
        HeightProportional = 2
    End Enum

    Public Class RadWindowManager
        Inherits System.Web.UI.WebControls.WebControl

        Public Property Skin As String
        Public Property VisibleStatusbar As Boolean
        Public Property Modal As Boolean
        Public Property Behaviors As WindowBehaviors
        Public Property VisibleTitlebar As Boolean
        Public Property AutoSizeBehaviors As WindowAutoSizeBehaviors
        Public Property ShowContentDuringLoad As Boolean
        Public Property ReloadOnShow As Boolean
        Public Property VisibleOnPageLoad As Boolean
        Public Property DestroyOnClose As Boolean
        Public Property KeepInScreenBounds As Boolean
        Public Property OnClientDragStart As String

        ' The windows it manages are opened on the client, so its own element stays hidden.
        Protected Overrides Sub AddAttributesToRender(writer As System.Web.UI.HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddStyleAttribute(System.Web.UI.HtmlTextWriterStyle.Display, "none")
        End Sub
    End Class

End Namespace
