Namespace ASP
    ''' <summary>
    ''' This page class extends the code-behind class of the zip password window and builds its
    ''' control tree: the password box, the OK button and the message label.
    ''' </summary>
    Public Class upgrades_reencrypt7580_zippassword_aspx
        Inherits Global.upgrades_reencrypt7580_zippassword
        Implements Global.System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Records the page's app-relative path, which the page framework uses to resolve paths
        ''' given relative to this page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/upgrades/reencrypt7580/zippassword.aspx"
        End Sub

        ''' <summary>
        ''' Returning False turns off wiring of handlers by method name, so only handlers hooked
        ''' through Handles clauses run, as OKButton_Click is in the code-behind class.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Stores the box in the code-behind field ZipPasswordTextBox, which OKButton_Click reads;
        ''' in Password mode the typed text is not rendered back after a post, so a rejected post
        ''' shows an empty box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlZipPasswordTextBox() As Global.System.Web.UI.WebControls.TextBox
            Dim textBox As New Global.System.Web.UI.WebControls.TextBox()
            Me.ZipPasswordTextBox = textBox
            textBox.ID = "ZipPasswordTextBox"
            textBox.TextMode = Global.System.Web.UI.WebControls.TextBoxMode.Password
            textBox.Width = New Global.System.Web.UI.WebControls.Unit(250.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
            Return textBox
        End Function

        ''' <summary>
        ''' The ID must stay "OKButton" because the form's DefaultButton names the button by this
        ''' ID; its Click is handled by OKButton_Click in the code-behind class.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlOKButton() As Global.System.Web.UI.WebControls.Button
            Dim button As New Global.System.Web.UI.WebControls.Button()
            Me.OKButton = button
            button.ID = "OKButton"
            button.Text = "OK"
            Return button
        End Function

        ''' <summary>
        ''' The label renders empty until OKButton_Click gives it text; the red colour goes out as a
        ''' plain style attribute set through IAttributeAccessor.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlMessageLabel() As Global.System.Web.UI.WebControls.Label
            Dim label As New Global.System.Web.UI.WebControls.Label()
            Me.MessageLabel = label
            label.ID = "MessageLabel"
            CType(label, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "color: red;")
            Return label
        End Function

        ''' <summary>
        ''' Children are added in the order they render: the instruction paragraph, then the box and
        ''' button in one paragraph, then the label in a paragraph of its own.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As Global.System.Web.UI.HtmlControls.HtmlForm
            Dim form As New Global.System.Web.UI.HtmlControls.HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            ' The Enter key in the password box clicks OK.
            form.DefaultButton = "OKButton"
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(form, Global.System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "    <p>Enter the password that the zip file of the encryption keys is to be protected with.</p>" & vbCrLf & "    <p>" & vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControlZipPasswordTextBox())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControlOKButton())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "    </p>" & vbCrLf & "    <p>"))
            parser.AddParsedSubObject(Me.__BuildControlMessageLabel())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</p>" & vbCrLf))
            Return form
        End Function

        ''' <summary>
        ''' Builds the whole page around the form: the doctype and head as one literal, then the
        ''' form, then the closing body and html tags.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As upgrades_reencrypt7580_zippassword_aspx)
            Dim parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "<head>" & vbCrLf & "    <title>Zip File Password</title>" & vbCrLf & "</head>" & vbCrLf & "<body style=""font-family: Arial, sans-serif; font-size: 14px;"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</body>" & vbCrLf & "</html>"))
        End Sub

        ''' <summary>
        ''' The tree is built before the rest of the page lifecycle, so the controls exist when view
        ''' state and posted values are loaded into them; ValidateInput turns on request validation,
        ''' so posted values containing markup are rejected when they are read.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1845296304
        End Function
    End Class
End Namespace
