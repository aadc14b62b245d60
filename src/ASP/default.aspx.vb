' Builds an informational HTML page about an HTTP-based API, with two link buttons that open the
' Standard and Windows Integrated API documentation in new browser windows. FrameworkInitialize
' calls __BuildControlTree, which appends the document start, head, body start, form and document
' end to the page in render order. Each builder creates one control, stores it in the matching
' page field, sets its ID, and appends its children through IParserAccessor.AddParsedSubObject.
' The constructor fills the shared __fileDependencies on first use, and FrameworkInitialize then
' registers that object for each request.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    ''' <summary>
    ''' The class inherits help_api_default, so the fields assigned below, such as litHead, Head1,
    ''' form1 and MainPanel, are members of that base type that the builders fill in.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class help_api_default_aspx
        Inherits Global.help_api_default

        ''' <summary>
        ''' Set once by the first constructor call, so every later instance reuses
        ''' __fileDependencies instead of wrapping the paths again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped form of the two dependency paths and is shared by all instances;
        ''' FrameworkInitialize passes it to AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path, prepares the shared dependency list on first use, and
        ''' raises the script timeout for this request.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/help/api/default.aspx"
            ' The array is declared with upper bound 1, so it holds exactly two entries: the
            ' markup file and its code file.
            If Not __initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/help/api/default.aspx"
                dependencies(1) = "~/help/api/default.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30,000,000 seconds is about 347 days, which in
            ' practice lifts the execution time limit for this page.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops the page from wiring handlers such as Page_Load by name, so any
        ''' event handling has to be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control2() As LiteralControl
            ' Emits the doctype and the opening html tag as fixed text ahead of the head control.
            Return New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        ''' <summary>
        ''' The href starts with "~", and HtmlLink resolves it against the application root when it
        ''' renders. rel and type are added as plain attributes through IAttributeAccessor.
        ''' </summary>
        Private Function __BuildControl__control3() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' These script tags use root-relative paths, so unlike the stylesheet link they are not
        ''' adjusted for an application running under a virtual directory.
        ''' </summary>
        Private Function __BuildControl__control4() As LiteralControl
            Return New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8680.min.js""></script>" & vbCrLf)
        End Function

        Private Function __BuildControl__control5() As HtmlTitle
            Return New HtmlTitle()
        End Function

        ''' <summary>
        ''' litHead is a Literal, not fixed text, so its Text can be set at runtime to add head
        ''' markup. It renders after the title and before the inline styles.
        ''' </summary>
        Private Function __BuildControllitHead() As Literal
            Dim literal As New Literal()
            litHead = literal
            literal.ID = "litHead"
            Return literal
        End Function

        ''' <summary>
        ''' Inline CSS that gives dock content a hover highlight, hides the left, right and bottom
        ''' dock edges with !important, and defines the fixed-width styleN classes used for layout.
        ''' </summary>
        Private Function __BuildControl__control6() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "<style type=""text/css"">" & vbCrLf &
                "    .rdContent:hover" & vbCrLf &
                "    {" & vbCrLf &
                "        background-color: #f0f8ff;" & vbCrLf &
                "        cursor: pointer;" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    .rdLeft, .rdRight, .rdBottom" & vbCrLf &
                "    {" & vbCrLf &
                "        display: none !important;" & vbCrLf &
                "    }" & vbCrLf &
                "    .RadDock" & vbCrLf &
                "    {" & vbCrLf &
                "        border: 1px solid #b7d2e6;" & vbCrLf &
                "        border-top: 0px;" & vbCrLf &
                "    }" & vbCrLf &
                "    " & vbCrLf &
                "    .rdTitleBar" & vbCrLf &
                "    {" & vbCrLf &
                "         display: block;" & vbCrLf &
                "         padding-left: 10px; " & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    .style3" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 111px;" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style4" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 420px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style5" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 5px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style7" & vbCrLf &
                "    {" & vbCrLf &
                "        text-align: left;" & vbCrLf &
                "        width: 12px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style8" & vbCrLf &
                "    {" & vbCrLf &
                "        text-align: left;" & vbCrLf &
                "        width: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style9" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 179px;" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style10" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 179px;" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "        font-weight: bold;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style12" & vbCrLf &
                "    {" & vbCrLf &
                "        text-align: left;" & vbCrLf &
                "        width: 12px;" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style13" & vbCrLf &
                "    {" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style14" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 179px;" & vbCrLf &
                "        height: 10px;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style15" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 100%;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style16" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 108%;" & vbCrLf &
                "        vertical-align: top;" & vbCrLf &
                "    }" & vbCrLf &
                "    .style17" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 355px;" & vbCrLf &
                "    }" & vbCrLf &
                "</style>" & vbCrLf &
                "      ")
        End Function

        ''' <summary>
        ''' The two client functions open the root-relative /api/ and /winapi/ paths in a new tab
        ''' and focus it. The link buttons below call them through OnClientClick.
        ''' </summary>
        Private Function __BuildControl__control7() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "<script type=""text/javascript"">" & vbCrLf &
                "       " & vbCrLf &
                "    function OpenStandardAPIDocumentation() {" & vbCrLf &
                "        var win = window.open('/api/', '_blank');" & vbCrLf &
                "        win.focus();" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    function OpenWinAPIDocumentation() {" & vbCrLf &
                "        var win = window.open('/winapi/', '_blank');" & vbCrLf &
                "        win.focus();" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                vbTab & "</script>" & vbCrLf &
                vbTab)
        End Function

        ''' <summary>
        ''' The documentation script is added as the only child of a RadCodeBlock, which renders
        ''' inside the head after the styles.
        ''' </summary>
        Private Function __BuildControlRadCodeBlock2() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock2 = codeBlock
            codeBlock.ID = "RadCodeBlock2"
            Dim script As LiteralControl = __BuildControl__control7()
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(script)
            Return codeBlock
        End Function

        ''' <summary>
        ''' Appends the head children in this order: stylesheet link, script tags, title, litHead,
        ''' inline styles, then the code block. Changing the order changes where each item appears
        ''' in the rendered head.
        ''' </summary>
        Private Function __BuildControlHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim styleLink As HtmlLink = __BuildControl__control3()
            Dim scripts As LiteralControl
            Dim title As HtmlTitle
            Dim headLiteral As Literal
            Dim styles As LiteralControl
            Dim codeBlock As RadCodeBlock
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(styleLink)
            scripts = __BuildControl__control4()
            parser.AddParsedSubObject(scripts)
            title = __BuildControl__control5()
            parser.AddParsedSubObject(title)
            headLiteral = __BuildControllitHead()
            parser.AddParsedSubObject(headLiteral)
            styles = __BuildControl__control6()
            parser.AddParsedSubObject(styles)
            codeBlock = __BuildControlRadCodeBlock2()
            parser.AddParsedSubObject(codeBlock)
            Return head
        End Function

        Private Function __BuildControl__control8() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        End Function

        Private Function __BuildControl__control9() As LiteralControl
            Return New LiteralControl(vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' Creates the Telerik stylesheet manager as the first server control in the form.
        ''' </summary>
        Private Function __BuildControlRadStyleSheetManager1() As RadStyleSheetManager
            Dim styleSheetManager As New RadStyleSheetManager()
            RadStyleSheetManager1 = styleSheetManager
            styleSheetManager.ID = "RadStyleSheetManager1"
            Return styleSheetManager
        End Function

        Private Function __BuildControl__control10() As LiteralControl
            Return New LiteralControl(vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' AsyncPostBackTimeout is in seconds, so 3600 allows one hour for an asynchronous postback
        ''' before the client gives up.
        ''' </summary>
        Private Function __BuildControlRadScriptManager1() As RadScriptManager
            Dim scriptManager As New RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        Private Function __BuildControl__control11() As LiteralControl
            Return New LiteralControl(vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' ApplyStyleSheetSkin runs before the ID and attribute are set, so values set afterward
        ''' take precedence over any skin values.
        ''' </summary>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim ajaxManager As New RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' The same 3600-second timeout is given here as a string attribute through
            ' IAttributeAccessor instead of a typed property.
            DirectCast(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ajaxManager
        End Function

        Private Function __BuildControl__control12() As LiteralControl
            ' Opens the outerPageContainer div, which is closed only by __BuildControl__control19,
            ' after the AJAX panel.
            Return New LiteralControl(vbCrLf & "       <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' Opens three divs inside the panel: innerPageContainer, paddingContainer and title. The
        ''' title div stays open until the text that follows the image.
        ''' </summary>
        Private Function __BuildControl__control13() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf &
                "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
                "    <div class=""title"">")
        End Function

        ''' <summary>
        ''' The image URL starts with "~" and is resolved against the application root. The baseline
        ''' alignment keeps the 16-pixel icon in line with the title text after it.
        ''' </summary>
        Private Function __BuildControlImage1() As Image
            Dim titleImage As New Image()
            Image1 = titleImage
            titleImage.ApplyStyleSheetSkin(Me)
            titleImage.ID = "Image1"
            titleImage.ImageUrl = "~/images/black-hosts-16.png"
            titleImage.ImageAlign = ImageAlign.Baseline
            Return titleImage
        End Function

        ''' <summary>
        ''' Closes the title div, draws the separator line, and opens a padding-bottom div that
        ''' stays open around both link buttons until __BuildControl__control18.
        ''' </summary>
        Private Function __BuildControl__control14() As LiteralControl
            Return New LiteralControl("&nbsp;Passwordstate API</div> " & vbCrLf &
                "    <div class=""line"" style=""width: 255px;""></div>   " & vbCrLf &
                "        <div style=""padding-bottom: 50px;"">" & vbCrLf &
                "            The Passwordstate API is a HTTP Based Services interface, providing programmatic access to much of the data in the system. It provides predictable URLs for accessing resources, and uses built-in HTTP features to receive commands and return responses. This makes it easy to communicate with from a wide variety of environments, from command-line utilities to gadgets to the browser URL bar itself. " & vbCrLf &
                vbCrLf &
                "            <br /><br />" & vbCrLf &
                "            Access to the API can be achieved in a multitude of ways, including Curl access, PowerShell scripts, Ruby and Perl scripts, and any other language which can make HTTP GET, POST, PUT and DELETE requests to a given URL. " & vbCrLf &
                "            <br /><br />" & vbCrLf &
                "            There are two types of API's available:<br />" & vbCrLf &
                "            <ul>  " & vbCrLf &
                "                <li>Standard API - One in which requires the use of API Keys, and is not 'user account' aware</li>" & vbCrLf &
                "                <li>Windows Integrated API - One which is integrated with Active Directory and is 'user account' aware</li>" & vbCrLf &
                "            </ul>" & vbCrLf &
                vbCrLf &
                "<br />" & vbCrLf &
                "            ")
        End Function

        Private Function __BuildControl__control15() As LiteralControl
            Return New LiteralControl("Standard API Documentation")
        End Function

        ''' <summary>
        ''' Skin settings are applied first, so the CSS class, height and click script set afterward
        ''' take precedence. CausesValidation False means a click runs no page validators.
        ''' </summary>
        Private Function __BuildControlAPIButton1() As LinkButton
            Dim button As New LinkButton()
            APIButton1 = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "APIButton1"
            button.CssClass = "stLink2"
            button.CausesValidation = False
            Dim buttonText As LiteralControl
            Dim parser As IParserAccessor
            button.Height = Unit.Pixel(22)
            ' The trailing "return false;" cancels the LinkButton's default postback, so a click
            ' only opens the documentation window in the browser.
            button.OnClientClick = "OpenStandardAPIDocumentation(); return false;"
            buttonText = __BuildControl__control15()
            parser = button
            parser.AddParsedSubObject(buttonText)
            Return button
        End Function

        Private Function __BuildControl__control16() As LiteralControl
            Return New LiteralControl(vbCrLf & "            ")
        End Function

        Private Function __BuildControl__control17() As LiteralControl
            Return New LiteralControl("Windows Integrated API Documentation")
        End Function

        ''' <summary>
        ''' Same setup as APIButton1, except that the click script opens the Windows Integrated
        ''' documentation.
        ''' </summary>
        Private Function __BuildControlAPIButton2() As LinkButton
            Dim button As New LinkButton()
            APIButton2 = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "APIButton2"
            button.CssClass = "stLink2"
            button.CausesValidation = False
            Dim buttonText As LiteralControl
            Dim parser As IParserAccessor
            button.Height = Unit.Pixel(22)
            button.OnClientClick = "OpenWinAPIDocumentation(); return false;"
            buttonText = __BuildControl__control17()
            parser = button
            parser.AddParsedSubObject(buttonText)
            Return button
        End Function

        ''' <summary>
        ''' Closes three divs: padding-bottom, paddingContainer and innerPageContainer. With the
        ''' title div closed earlier, all four divs opened inside the panel are closed inside it.
        ''' </summary>
        Private Function __BuildControl__control18() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "            " & vbCrLf &
                "            <br /><br /><br />" & vbCrLf &
                "        </div>" & vbCrLf &
                "        " & vbCrLf &
                "        </div>" & vbCrLf &
                "            </div>" & vbCrLf &
                "        ")
        End Function

        ''' <summary>
        ''' Appends the panel's content in render order: container start, title image, introduction
        ''' text, standard button, whitespace, Windows button, container end. Because the markup
        ''' opened and closed here is balanced, the panel's own wrapper element nests correctly
        ''' inside outerPageContainer.
        ''' </summary>
        Private Function __BuildControlMainPanel() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.CssClass = "mainPanel"
            Dim containerStart As LiteralControl = __BuildControl__control13()
            Dim titleImage As Image
            Dim introText As LiteralControl
            Dim standardButton As LinkButton
            Dim separator As LiteralControl
            Dim windowsButton As LinkButton
            Dim containerEnd As LiteralControl
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(containerStart)
            titleImage = __BuildControlImage1()
            parser.AddParsedSubObject(titleImage)
            introText = __BuildControl__control14()
            parser.AddParsedSubObject(introText)
            standardButton = __BuildControlAPIButton1()
            parser.AddParsedSubObject(standardButton)
            separator = __BuildControl__control16()
            parser.AddParsedSubObject(separator)
            windowsButton = __BuildControlAPIButton2()
            parser.AddParsedSubObject(windowsButton)
            containerEnd = __BuildControl__control18()
            parser.AddParsedSubObject(containerEnd)
            Return panel
        End Function

        Private Function __BuildControl__control19() As LiteralControl
            Return New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' Appends the stylesheet manager, the script manager and the AJAX manager ahead of the
        ''' page content. The AJAX manager and MainPanel rely on the script manager placed earlier
        ''' in the same form. The whitespace literals only reproduce the markup's spacing.
        ''' </summary>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim space1 As LiteralControl = __BuildControl__control9()
            Dim styleSheetManager As RadStyleSheetManager
            Dim space2 As LiteralControl
            Dim scriptManager As RadScriptManager
            Dim space3 As LiteralControl
            Dim ajaxManager As RadAjaxManager
            Dim outerStart As LiteralControl
            Dim panel As RadAjaxPanel
            Dim outerEnd As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(space1)
            styleSheetManager = __BuildControlRadStyleSheetManager1()
            parser.AddParsedSubObject(styleSheetManager)
            space2 = __BuildControl__control10()
            parser.AddParsedSubObject(space2)
            scriptManager = __BuildControlRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            space3 = __BuildControl__control11()
            parser.AddParsedSubObject(space3)
            ajaxManager = __BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            outerStart = __BuildControl__control12()
            parser.AddParsedSubObject(outerStart)
            panel = __BuildControlMainPanel()
            parser.AddParsedSubObject(panel)
            outerEnd = __BuildControl__control19()
            parser.AddParsedSubObject(outerEnd)
            Return form
        End Function

        Private Function __BuildControl__control20() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Fills the page's control tree from top to bottom: doctype text, head, body start, form,
        ''' then the closing body and html text. Each item renders in the order it is appended.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As help_api_default_aspx)
            ' Always encrypts the view state rather than only when a control requests it. This and
            ' InitializeCulture both run before any child control is created.
            __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            InitializeCulture()
            Dim docStart As LiteralControl = __BuildControl__control2()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim docEnd As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(docStart)
            head = __BuildControlHead1()
            parser.AddParsedSubObject(head)
            bodyStart = __BuildControl__control8()
            parser.AddParsedSubObject(bodyStart)
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            docEnd = __BuildControl__control20()
            parser.AddParsedSubObject(docEnd)
        End Sub

        ''' <summary>
        ''' The base initialization runs first. The tree is then built, the shared dependency list
        ''' is registered, and request validation is turned on, so every request gets a fresh
        ''' control tree.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            ' Relies on the constructor having filled __fileDependencies. It registers the .aspx
            ' path and the .vb path as file dependencies of the response.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so later reads of form, query string and cookie values
            ' are checked for markup-like input and raise an exception when it is found.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant instead of deriving a value from the instance.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1906027446
        End Function

        ''' <summary>
        ''' Passes the context straight to the base page handling and adds no behavior of its own.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
