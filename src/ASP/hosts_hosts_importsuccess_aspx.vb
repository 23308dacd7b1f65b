' Builds the server control tree for a page that reports how many host records an import added and
' offers a Continue link back. FrameworkInitialize calls BuildControlTree, which appends the
' document markup, the head and the form to the page in render order. Each Build method creates
' one control or markup literal, stores it in its matching base-class field and nests its children
' through IParserAccessor.AddParsedSubObject. The count comes from the Successes query string and
' is written at render time by a delegate attached to RadCodeBlock1. The file dependency list is
' shared by all instances and built once.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page class that inherits the code-behind type, whose fields (litHead, Head1, form1,
    ''' MainPanel and others) the Build methods fill.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class hosts_hosts_importsuccess_aspx
        Inherits Global.hosts_hosts_importsuccess

        ''' <summary>
        ''' Shared flag, so only the first instance constructed builds the dependency list and later
        ''' instances reuse wrappedFileDependencies.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped .aspx and .vb paths, which FrameworkInitialize registers on every
        ''' request through AddWrappedFileDependencies.
        ''' </summary>
        Private Shared wrappedFileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on each instance before the shared check, because the virtual path is
            ' per-instance state.
            Me.AppRelativeVirtualPath = "~/hosts/hosts/importsuccess.aspx"
            If Not initialized Then
                ' New String(1) gives two slots, index 0 for the markup file and index 1 for its
                ' code file.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/hosts/hosts/importsuccess.aspx"
                dependencies(1) = "~/hosts/hosts/importsuccess.aspx.vb"
                wrappedFileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 allows about 347 days (30000000 / 86400)
            ' before the request is ended; it is reassigned on every construction.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not bound automatically by name, so
        ''' the base type must attach any events itself.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildDocumentStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' The rel and type values are written as raw attributes through IAttributeAccessor
            ' rather than through typed properties.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildScriptIncludes() As LiteralControl
            ' The script paths are literal text, so unlike the tilde stylesheet path they are not
            ' rewritten against the application root.
            Return New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-3.4.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8692.min.js""></script>" & vbCrLf)
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTitle() As HtmlTitle
            Return New HtmlTitle()
        End Function

        ''' <summary>
        ''' litHead sits last in the head, after the stylesheet and scripts, so anything the base
        ''' type writes into it renders after them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildControllitHead() As Literal
            Dim control As New Literal()
            litHead = control
            control.ID = "litHead"
            Return control
        End Function

        ''' <summary>
        ''' Head children are added in the order they render: stylesheet link, scripts, title, then
        ''' litHead.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildControlHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim link As HtmlLink = BuildStylesheetLink()
            Dim scripts As LiteralControl
            Dim title As HtmlTitle
            Dim headLiteral As Literal
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(link)
            scripts = BuildScriptIncludes()
            parser.AddParsedSubObject(scripts)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            headLiteral = BuildControllitHead()
            parser.AddParsedSubObject(headLiteral)
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBodyStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFormStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim manager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is in seconds, so partial postbacks may run for up to 3600 s,
            ' one hour.
            manager.AsyncPostBackTimeout = 3600
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "     <div id=""outerPageContainer"" class=""outerPageContainer"" style=""overflow: auto;"">" & vbCrLf & "        ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildInnerContainerStart() As LiteralControl
            ' Opens innerPageContainer, paddingContainer and the title div. The title div is
            ' closed by BuildTitleAndTableStart after Image2, and the two container divs are
            ' closed by BuildTableEnd.
            Return New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlImage2() As Image
            Dim img As New Image()
            Image2 = img
            ' The skin is applied before the properties below are set, so the explicit ImageUrl
            ' and ImageAlign take precedence over any skin values.
            img.ApplyStyleSheetSkin(Me)
            img.ID = "Image2"
            img.ImageUrl = "~/images/black-hosts-16.png"
            img.ImageAlign = ImageAlign.Baseline
            Return img
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTitleAndTableStart() As LiteralControl
            Return New LiteralControl("&nbsp;Import Successful</div> " & vbCrLf & "    <div class=""line"" style=""width: 180px;""></div>  " & vbCrLf & "        <table border=""0"">" & vbCrLf & "      <tr>" & vbCrLf & "        <td>" & vbCrLf & "        ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildContinueText() As LiteralControl
            Return New LiteralControl("Continue")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlContinueButton() As LinkButton
            Dim button As New LinkButton()
            ContinueButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ContinueButton"
            button.CssClass = "stLink2"
            ' With CausesValidation False, the postback proceeds without running page validators.
            button.CausesValidation = False
            Dim text As LiteralControl = BuildContinueText()
            Dim parser As IParserAccessor = button
            ' The link text is added as a parsed child literal, not through the Text property.
            parser.AddParsedSubObject(text)
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim button As LinkButton = BuildControlContinueButton()
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(button)
            ' With a render delegate set, the code block renders through RenderRadCodeBlock1
            ' instead of rendering its children directly, so the button added above appears only
            ' where that method places it.
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderRadCodeBlock1))
            Return codeBlock
        End Function

        ''' <summary>
        ''' parameterContainer is RadCodeBlock1, whose only child is ContinueButton, so Controls(0)
        ''' is the button. Adding another child ahead of it would change which control renders here.
        ''' </summary>
        Private Sub RenderRadCodeBlock1(writer As HtmlTextWriter, parameterContainer As Control)
            writer.Write(vbCrLf & "        Please note that all '")
            ' The raw query value is HTML-encoded and shown between quotes without any numeric
            ' check. For example, ?Successes=12 renders "Please note that all '12' records were
            ' successfully added".
            writer.Write(HttpUtility.HtmlEncode(Request.QueryString("Successes")))
            writer.Write("' records were successfully added to Passwordstate. <br /><br />" & vbCrLf & "        To return to the Hosts screen, please click on the 'Continue' button.<br /><br /><br />" & vbCrLf & "        ")
            parameterContainer.Controls(0).RenderControl(writer)
            writer.Write(vbCrLf & "        ")
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTableEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "        <br /></td>" & vbCrLf & "      </tr>" & vbCrLf & "      </table>" & vbCrLf & "      </div>" & vbCrLf & "            </div>" & vbCrLf & "        ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            Dim innerStart As LiteralControl
            Dim img As Image
            Dim titleLiteral As LiteralControl
            Dim codeBlock As Telerik.Web.UI.RadCodeBlock
            Dim tableEnd As LiteralControl
            Dim parser As IParserAccessor
            ' At 100% width and height, the panel fills outerPageContainer.
            panel.Width = New Unit(100.0R, UnitType.Percentage)
            panel.Height = New Unit(100.0R, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            innerStart = BuildInnerContainerStart()
            parser = panel
            ' Children follow the markup order: container opening, icon, title text with table
            ' start, message block, then closing tags.
            parser.AddParsedSubObject(innerStart)
            img = BuildControlImage2()
            parser.AddParsedSubObject(img)
            titleLiteral = BuildTitleAndTableStart()
            parser.AddParsedSubObject(titleLiteral)
            codeBlock = BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            tableEnd = BuildTableEnd()
            parser.AddParsedSubObject(tableEnd)
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "     </div>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim formStart As LiteralControl = BuildFormStart()
            Dim manager As Telerik.Web.UI.RadScriptManager
            Dim outerStart As LiteralControl
            Dim panel As Telerik.Web.UI.RadAjaxPanel
            Dim outerEnd As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(formStart)
            ' The script manager is added before MainPanel, because the Ajax panel and code block
            ' inside the form need a script manager on the page ahead of them.
            manager = BuildControlRadScriptManager1()
            parser.AddParsedSubObject(manager)
            outerStart = BuildOuterContainerStart()
            parser.AddParsedSubObject(outerStart)
            panel = BuildControlMainPanel()
            parser.AddParsedSubObject(panel)
            outerEnd = BuildOuterContainerEnd()
            parser.AddParsedSubObject(outerEnd)
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDocumentEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(page As hosts_hosts_importsuccess_aspx)
            ' Set before any control is added, so view state for the whole page is always
            ' encrypted.
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Runs before the tree is built, so any culture settings from the base type are in
            ' effect while controls are created.
            InitializeCulture()
            Dim documentStart As LiteralControl = BuildDocumentStart()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim documentEnd As LiteralControl
            Dim parser As IParserAccessor = page
            ' The page's top-level children are the doctype and html opening, head, body opening,
            ' form, and closing tags, in that order.
            parser.AddParsedSubObject(documentStart)
            head = BuildControlHead1()
            parser.AddParsedSubObject(head)
            bodyStart = BuildBodyStart()
            parser.AddParsedSubObject(bodyStart)
            form = BuildControlform1()
            parser.AddParsedSubObject(form)
            documentEnd = BuildDocumentEnd()
            parser.AddParsedSubObject(documentEnd)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialization runs first, then the tree is built, so all controls exist before
            ' later lifecycle stages.
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(wrappedFileDependencies)
            ' Turns on request validation for the request collections. The check runs when a value
            ' is first read, so a Successes value that looks like markup raises an error at render
            ' time before it is encoded.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed integer that identifies this page type to the runtime.
            Return -1398184684
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Passes the request straight to the base page pipeline.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
