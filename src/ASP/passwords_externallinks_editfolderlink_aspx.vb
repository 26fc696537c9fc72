' Builds this page's whole control tree in code: a popup form for editing an external link's
' description and URL. FrameworkInitialize calls BuildControlTree, which adds the top-level pieces
' in document order. Each container builder creates its children through further Build functions
' and attaches them with IParserAccessor.AddParsedSubObject, so the order of calls is the render
' order. Each builder that makes a named control also stores it in the matching field of the base
' type, so page logic there can reach it. Inline client script sizes the hosting RadWindow to the
' content and closes that window on Cancel.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Derives from the global passwords_externallinks_editfolderlink type. The fields assigned
    ''' below (litHead, Description, URL, SaveButton and others) are not declared here, so they
    ''' belong to that base type.
    ''' </summary>
    Public Class passwords_externallinks_editfolderlink_aspx
        Inherits Global.passwords_externallinks_editfolderlink

        ''' <summary>
        ''' Sets the page's app-relative virtual path, which the framework uses to locate the page
        ''' and as the base for relative URL resolution.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/passwords/externallinks/editfolderlink.aspx"
        End Sub

        ''' <summary>
        ''' Returning False switches off automatic wiring of handlers by method name, such as
        ''' Page_Load, so any handler must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function BuildHtmlStart() As LiteralControl
            ' The response begins with two blank lines before the DOCTYPE. The html element opened
            ' here stays open until BuildHtmlEnd closes it after the form.
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        Private Function BuildStyleSheetLink() As HtmlLink
            Dim link As New HtmlLink()
            ' The "~/" href is app-relative and is resolved when the link renders. The script
            ' includes in BuildScriptIncludes use root-relative "/App_JScript" paths instead, so
            ' they only work when the application sits at the site root.
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' rel and type go through IAttributeAccessor, so they are written out as plain
            ' attributes on the link element.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        Private Function BuildScriptIncludes() As LiteralControl
            ' jQuery is listed before the second library. The inline script in BuildClientScript
            ' calls $ when ResizeWindow runs, so jQuery must be loaded by then.
            Dim literal As New LiteralControl(vbCrLf &
                "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf &
                "<script type=""text/javascript"" src=""/App_JScript/cs_library-8680.min.js""></script>" & vbCrLf &
                "    ")
            Return literal
        End Function

        Private Function BuildTitle() As HtmlTitle
            ' Renders an empty title element, because no title text is set on it here.
            Dim title As New HtmlTitle()
            Return title
        End Function

        Private Function BuildLitHead() As Literal
            Dim control As New Literal()
            ' The field is assigned before the ID is set, so the base type sees the same instance
            ' that renders. The Literal renders whatever Text it holds at render time.
            litHead = control
            control.ID = "litHead"
            Return control
        End Function

        Private Function BuildStyleBlock() As LiteralControl
            ' Makes html, body and form fill the full height and scroll on overflow. It also pins
            ' the width of the RadUpload fake file input to 305px. This block comes after the
            ' stylesheet link in the head, so its rules win over same-specificity rules in the
            ' linked sheet.
            Dim literal As New LiteralControl(vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "    html,body,form " & vbCrLf &
                "    { " & vbCrLf &
                "    /* We need to change the autoflow here compare to stylesheet-7000.css as we are using a table to wrap all content so the Password Strength image will scroll with the page. " & vbCrLf &
                "        To ensure the image scrolls we need 'position: absolute' on the wrapping table */" & vbCrLf &
                "    overflow: auto; " & vbCrLf &
                "    padding: 0;" & vbCrLf &
                "    margin: 0;" & vbCrLf &
                "    height: 100%; " & vbCrLf &
                "    }" & vbCrLf &
                "    " & vbCrLf &
                "    .RadUpload .ruFakeInput" & vbCrLf &
                "    {" & vbCrLf &
                "      width: 305px !important;" & vbCrLf &
                "    }" & vbCrLf &
                "</style>" & vbCrLf)
            Return literal
        End Function

        ''' <summary>
        ''' GetRadWindow returns the RadWindow hosting this page, taken from window.radWindow or
        ''' else from window.frameElement.radWindow, and null if neither is set. Cancel_Clicked
        ''' closes that window with the argument "Confirmed". CloseAndRebind first calls
        ''' refreshPasswordsGrid with the message, on the frame named shell_frame in the top window,
        ''' and then closes the window the same way.
        ''' </summary>
        Private Function BuildClientScript() As LiteralControl
            ' pageLoad is called by the ASP.NET AJAX client framework after each full load and
            ' after each partial update, so the window is resized every time. Worked example: if
            ' innerPageContainer's outer height is 400, requiredHeight is 495. With a top window
            ' 800 high, the RadWindow is set to 495. With a top window 450 high, overflow is
            ' turned on, innerPageContainer is stretched to 495, and the window is set to 430 so
            ' the content scrolls inside it. The window is centred in both cases.
            Dim literal As New LiteralControl(vbCrLf &
                "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "    function pageLoad() {" & vbCrLf &
                vbCrLf &
                "        ResizeWindow();" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    //Automatically resize the window based on the different browser types" & vbCrLf &
                "    function ResizeWindow() {" & vbCrLf &
                "        //Get the Rad Window" & vbCrLf &
                "        var oWindow = GetRadWindow();" & vbCrLf &
                "        var BrowserHeight = $(window.top).height();" & vbCrLf &
                vbTab & "    var x = $('#innerPageContainer').outerHeight();" & vbCrLf &
                vbTab & "    var requiredHeight = x + 95; //Add extra height for the footer" & vbCrLf &
                vbCrLf &
                vbTab & "    if (requiredHeight > BrowserHeight) {" & vbCrLf &
                vbTab & "        //Since the RadWindow is higher than the browser window, we need to allow overflow to occur" & vbCrLf &
                vbTab & "        changecss('html', 'overflow', 'auto')" & vbCrLf &
                vbTab & "        changecss('body', 'overflow', 'auto')" & vbCrLf &
                vbTab & "        changecss('form', 'overflow', 'auto')" & vbCrLf &
                vbTab & "        $('#innerPageContainer').height(requiredHeight); //Give the innerpage a little more height so we can see the entire page when scrolling occurs" & vbCrLf &
                vbTab & "        oWindow.set_height(BrowserHeight - 20);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbTab & "    else {" & vbCrLf &
                vbTab & "        oWindow.set_height(requiredHeight);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    oWindow.center();" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    //This code is used to provide a reference to the radwindow ""wrapper""" & vbCrLf &
                "    function GetRadWindow() {" & vbCrLf &
                "        var oWindow = null;" & vbCrLf &
                "        if (window.radWindow) oWindow = window.radWindow; //Will work in Moz in all cases, including clasic dialog" & vbCrLf &
                "        else if (window.frameElement.radWindow) oWindow = window.frameElement.radWindow; //IE (and Moz as well)" & vbCrLf &
                "        return oWindow;" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    function Cancel_Clicked() {" & vbCrLf &
                "        var oWindow = GetRadWindow();" & vbCrLf &
                "        oWindow.close(""Confirmed"");" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "    function CloseAndRebind(popupMessage) {" & vbCrLf &
                vbCrLf &
                "        top.frames['shell_frame'].refreshPasswordsGrid(popupMessage);" & vbCrLf &
                vbCrLf &
                "        var oWindow = GetRadWindow();" & vbCrLf &
                "        oWindow.close(""Confirmed"");" & vbCrLf &
                "    } " & vbCrLf &
                "</script>" & vbCrLf)
            Return literal
        End Function

        Private Function BuildRadCodeBlock1() As Global.Telerik.Web.UI.RadCodeBlock
            Dim block As New Global.Telerik.Web.UI.RadCodeBlock()
            ' Stores the code block in the RadCodeBlock1 field. The only child added is the client
            ' script literal.
            RadCodeBlock1 = block
            block.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = block
            parser.AddParsedSubObject(BuildClientScript())
            Return block
        End Function

        Private Function BuildHead1() As HtmlHead
            ' The head's children render in the order they are added: stylesheet link, script
            ' includes, title, litHead, inline styles, then the client script. Anything litHead
            ' emits therefore lands after the includes and before the page's own style block.
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStyleSheetLink())
            parser.AddParsedSubObject(BuildScriptIncludes())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildLitHead())
            parser.AddParsedSubObject(BuildStyleBlock())
            parser.AddParsedSubObject(BuildRadCodeBlock1())
            Return head
        End Function

        Private Function BuildBodyStart() As LiteralControl
            ' Opens the body element, which BuildHtmlEnd closes.
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildFormStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            Return literal
        End Function

        Private Function BuildRadScriptManager1() As Global.Telerik.Web.UI.RadScriptManager
            ' AsyncPostBackTimeout is in seconds, so 3600 lets an asynchronous postback run for up
            ' to an hour before the client gives up.
            Dim manager As New Global.Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            manager.AsyncPostBackTimeout = 3600
            Return manager
        End Function

        Private Function BuildScriptManagerSpacer() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildRadAjaxManager1() As Global.Telerik.Web.UI.RadAjaxManager
            Dim manager As New Global.Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = manager
            ' ApplyStyleSheetSkin runs before the other properties are set, so the theme's skin
            ' values act only as defaults. Every explicit setting below it overrides the skin, and
            ' the same order is kept in the other control builders.
            manager.ApplyStyleSheetSkin(Me)
            manager.ID = "RadAjaxManager1"
            CType(manager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return manager
        End Function

        Private Function BuildOuterContainerStart() As LiteralControl
            ' Opens outerPageContainer, which BuildOuterContainerEnd closes after MainPanel. The
            ' inline "overflow: auto !important" beats any class rule for that div.
            Dim literal As New LiteralControl(vbCrLf & vbCrLf &
                "<div id=""outerPageContainer"" class=""outerPageContainer"" style=""overflow: auto !important;"">" & vbCrLf &
                "        ")
            Return literal
        End Function

        Private Function BuildInnerContainerStart() As LiteralControl
            ' Opens three divs: innerPageContainer, paddingContainer and the title div.
            ' ResizeWindow measures innerPageContainer's outer height, so everything up to its
            ' closing tag in BuildFooterStart counts toward the window size.
            Dim literal As New LiteralControl(vbCrLf &
                "        <div id=""innerPageContainer"" class=""innerPageContainer"">" & vbCrLf &
                "     <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
                "    <div class=""title"">")
            Return literal
        End Function

        Private Function BuildImage2() As WebControls.Image
            Dim img As New WebControls.Image()
            Image2 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "Image2"
            ' Puts a 16px icon before the heading text. The "~/" URL is resolved by the Image
            ' control when it renders.
            img.ImageUrl = "~/images/black-internet-16.png"
            img.ImageAlign = ImageAlign.Baseline
            Return img
        End Function

        Private Function BuildTitleEnd() As LiteralControl
            ' Closes the title div, where the "&nbsp;" separates the icon from the heading. It
            ' then draws a 210px rule and opens a div with 4px side padding, which
            ' BuildFooterStart closes.
            Dim literal As New LiteralControl("&nbsp;Edit External Link</div> " & vbCrLf &
                "    <div class=""line"" style=""width: 210px;""></div>  " & vbCrLf &
                "        <div style=""padding-left: 4px; padding-right: 4px;"">" & vbCrLf &
                "                        ")
            Return literal
        End Function

        Private Function BuildIntroText() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                        Please update details for this External Link as appropriate." & vbCrLf &
                "                        <br /><br />" & vbCrLf &
                "                        ")
            Return literal
        End Function

        Private Function BuildRadCodeBlock3() As Global.Telerik.Web.UI.RadCodeBlock
            Dim block As New Global.Telerik.Web.UI.RadCodeBlock()
            ' RadCodeBlock3 holds only the static introduction sentence and the two line breaks
            ' that follow it.
            RadCodeBlock3 = block
            block.ID = "RadCodeBlock3"
            Dim parser As IParserAccessor = block
            parser.AddParsedSubObject(BuildIntroText())
            Return block
        End Function

        Private Function BuildFieldSetSpacer() As LiteralControl
            ' Whitespace only. These spacer literals keep the markup's layout in the rendered HTML
            ' but have no visual effect.
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "                 ")
            Return literal
        End Function

        Private Function BuildFieldSetStart() As LiteralControl
            ' This literal renders inside the fieldset element that BuildMyFieldSet creates, so
            ' the legend comes first. The 15px-padding div it opens is closed in BuildFieldSetEnd.
            Dim literal As New LiteralControl(vbCrLf &
                "                            <legend>Link Properties : </legend>" & vbCrLf &
                vbCrLf &
                "                            <div style=""padding: 15px;"">" & vbCrLf &
                "                            " & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function BuildDescriptionLabelStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                                    <div style=""float: left; width: 80px;"">")
            Return literal
        End Function

        Private Function BuildLabel1() As Label
            Dim lbl As New Label()
            Label1 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label1"
            lbl.Text = "Description:"
            Return lbl
        End Function

        Private Function BuildDescriptionBoxStart() As LiteralControl
            Dim literal As New LiteralControl("</div>" & vbCrLf &
                "                                    <div style=""float: left; width: 275px;"">")
            Return literal
        End Function

        Private Function BuildDescription() As TextBox
            Dim box As New TextBox()
            Description = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "Description"
            ' MaxLength renders as the input's maxlength attribute. It limits typing in the
            ' browser, but the TextBox does not cut longer posted values on the server.
            box.Width = New Unit(410.0R, UnitType.Pixel)
            box.MaxLength = 200
            Return box
        End Function

        Private Function BuildDescriptionEnd() As LiteralControl
            Dim literal As New LiteralControl("</div>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function BuildFileNameDIV() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            FileNameDIV = div
            div.ID = "FileNameDIV"
            ' FileNameDIV wraps the description label and text box, and its inline height is fixed
            ' at 15px. Because it is a server control stored in a field, its attributes and
            ' children can be changed from the base type.
            CType(div, IAttributeAccessor).SetAttribute("style", "height: 15px;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(BuildDescriptionLabelStart())
            parser.AddParsedSubObject(BuildLabel1())
            parser.AddParsedSubObject(BuildDescriptionBoxStart())
            parser.AddParsedSubObject(BuildDescription())
            parser.AddParsedSubObject(BuildDescriptionEnd())
            Return div
        End Function

        Private Function BuildUrlLabelStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                                <br />" & vbCrLf &
                "                                <div style=""float: left; width: 80px;"">")
            Return literal
        End Function

        Private Function BuildLabel7() As Label
            Dim lbl As New Label()
            Label7 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label7"
            lbl.Text = "URL:"
            Return lbl
        End Function

        Private Function BuildUrlBoxStart() As LiteralControl
            ' The asterisk span closes the label column and marks URL as the required field.
            ' RequiredFieldValidator1 enforces that requirement.
            Dim literal As New LiteralControl("<span class=""requiredField"">*</span></div>" & vbCrLf &
                "                                <div style=""float: left; width: 275px;"">")
            Return literal
        End Function

        Private Function BuildURL() As TextBox
            Dim box As New TextBox()
            URL = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "URL"
            box.Width = New Unit(410.0R, UnitType.Pixel)
            ' The URL box accepts up to 1000 characters in the browser, five times the
            ' description's limit.
            box.MaxLength = 1000
            Return box
        End Function

        Private Function BuildFieldSetEnd() As LiteralControl
            ' Closes the URL column div and the 15px-padding div. The fieldset's own closing tag
            ' is rendered by the HtmlGenericControl itself.
            Dim literal As New LiteralControl("</div>" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                        ")
            Return literal
        End Function

        Private Function BuildMyFieldSet() As HtmlGenericControl
            Dim fieldSet As New HtmlGenericControl("fieldset")
            MyFieldSet = fieldSet
            fieldSet.ID = "MyFieldSet"
            ' The fieldset has a fixed size of 530 by 130 pixels, set through the style attribute
            ' instead of typed properties.
            CType(fieldSet, IAttributeAccessor).SetAttribute("style", "width: 530px; height: 130px;")
            Dim parser As IParserAccessor = fieldSet
            parser.AddParsedSubObject(BuildFieldSetStart())
            parser.AddParsedSubObject(BuildFileNameDIV())
            parser.AddParsedSubObject(BuildUrlLabelStart())
            parser.AddParsedSubObject(BuildLabel7())
            parser.AddParsedSubObject(BuildUrlBoxStart())
            parser.AddParsedSubObject(BuildURL())
            parser.AddParsedSubObject(BuildFieldSetEnd())
            Return fieldSet
        End Function

        Private Function BuildFooterStart() As LiteralControl
            ' The three closing divs end, in order, the 4px-padding div, paddingContainer and
            ' innerPageContainer. popupFooter therefore sits outside the measured container, which
            ' is why ResizeWindow adds 95 for it.
            Dim literal As New LiteralControl("                       " & vbCrLf &
                vbTab & vbTab & "            </div>          " & vbCrLf &
                "     </div>" & vbCrLf &
                "      </div>" & vbCrLf &
                vbCrLf &
                "    <div id=""popupFooter"" class=""popupFooter"">" & vbCrLf &
                "        ")
            Return literal
        End Function

        Private Function BuildSaveButton() As LinkButton
            Dim button As New LinkButton()
            SaveButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "SaveButton"
            button.Text = "Save"
            button.CssClass = "stLink2"
            ' Clicking Save runs page validation first. If URL is empty, RequiredFieldValidator1
            ' blocks the postback and its message appears through ValidationSummary1.
            button.CausesValidation = True
            Return button
        End Function

        Private Function BuildButtonSpacer() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function BuildCancelButton() As LinkButton
            Dim button As New LinkButton()
            CancelButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CancelButton"
            button.CssClass = "stLink2"
            button.Text = "Cancel"
            ' Cancel skips validation, so an empty URL cannot stop the window from closing.
            ' OnClientClick runs Cancel_Clicked in the browser before the button's postback
            ' script.
            button.CausesValidation = False
            button.OnClientClick = "Cancel_Clicked();"
            CType(button, IAttributeAccessor).SetAttribute("style", "margin-right: 33px;")
            Return button
        End Function

        Private Function BuildFooterEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div> " & vbCrLf & vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildMainPanel() As Global.Telerik.Web.UI.RadAjaxPanel
            ' MainPanel is a RadAjaxPanel sized to 100% of its container. Postbacks from controls
            ' inside it, such as SaveButton, are sent as AJAX requests that refresh only the
            ' panel's content, and pageLoad then resizes the window again.
            Dim panel As New Global.Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New Unit(100.0R, UnitType.Percentage)
            panel.Height = New Unit(100.0R, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            Dim parser As IParserAccessor = panel
            ' The panel's children render in this order: title area, intro text, fieldset, closing
            ' divs, then the footer with Save and Cancel. Moving a call here moves that markup in
            ' the output.
            parser.AddParsedSubObject(BuildInnerContainerStart())
            parser.AddParsedSubObject(BuildImage2())
            parser.AddParsedSubObject(BuildTitleEnd())
            parser.AddParsedSubObject(BuildRadCodeBlock3())
            parser.AddParsedSubObject(BuildFieldSetSpacer())
            parser.AddParsedSubObject(BuildMyFieldSet())
            parser.AddParsedSubObject(BuildFooterStart())
            parser.AddParsedSubObject(BuildSaveButton())
            parser.AddParsedSubObject(BuildButtonSpacer())
            parser.AddParsedSubObject(BuildCancelButton())
            parser.AddParsedSubObject(BuildFooterEnd())
            Return panel
        End Function

        Private Function BuildOuterContainerEnd() As LiteralControl
            ' Closes outerPageContainer, which was opened just before MainPanel.
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "         ")
            Return literal
        End Function

        Private Function BuildRequiredFieldValidator1() As RequiredFieldValidator
            Dim validator As New RequiredFieldValidator()
            RequiredFieldValidator1 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredFieldValidator1"
            ' ControlToValidate must match the ID set in BuildURL, so renaming either one makes
            ' the validator fail at run time. The validator sits outside MainPanel but in the same
            ' form naming container, so it still finds the URL box.
            validator.ControlToValidate = "URL"
            ' With Display set to None, the validator renders no inline text. Its ErrorMessage
            ' reaches the user only through ValidationSummary1.
            validator.Display = ValidatorDisplay.None
            validator.ErrorMessage = "URL is a required field"
            Return validator
        End Function

        Private Function BuildValidatorSpacer() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function BuildValidationSummary1() As ValidationSummary
            Dim summary As New ValidationSummary()
            ValidationSummary1 = summary
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "ValidationSummary1"
            summary.Height = New Unit(67.0R, UnitType.Pixel)
            ' ShowMessageBox True with ShowSummary False means validation errors appear only as a
            ' browser alert, never as text on the page.
            summary.ShowMessageBox = True
            summary.ShowSummary = False
            Return summary
        End Function

        Private Function BuildFormEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            Return literal
        End Function

        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            ' RadScriptManager1 is added first among the form's controls because the AJAX controls
            ' that follow it (RadAjaxManager1 and MainPanel) need a script manager on the page.
            ' The validator and summary come after the outer container, so they render outside
            ' both divs.
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(BuildFormStart())
            parser.AddParsedSubObject(BuildRadScriptManager1())
            parser.AddParsedSubObject(BuildScriptManagerSpacer())
            parser.AddParsedSubObject(BuildRadAjaxManager1())
            parser.AddParsedSubObject(BuildOuterContainerStart())
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(BuildOuterContainerEnd())
            parser.AddParsedSubObject(BuildRequiredFieldValidator1())
            parser.AddParsedSubObject(BuildValidatorSpacer())
            parser.AddParsedSubObject(BuildValidationSummary1())
            parser.AddParsedSubObject(BuildFormEnd())
            Return form
        End Function

        Private Function BuildHtmlEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
            Return literal
        End Function

        Private Sub BuildControlTree(pageControl As passwords_externallinks_editfolderlink_aspx)
            ' Always encrypts the page's view state in every response, whatever individual
            ' controls request.
            pageControl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' InitializeCulture runs before any control is created, so a culture set there is
            ' already in effect while the tree is built.
            InitializeCulture()
            Dim parser As IParserAccessor = pageControl
            ' The page's top-level children are, in render order: the opening markup, the head,
            ' the body start, the form, and the closing body and html tags.
            parser.AddParsedSubObject(BuildHtmlStart())
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(BuildBodyStart())
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(BuildHtmlEnd())
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            ' The base initialisation runs first, then the tree is built, and
            ' Request.ValidateInput comes last. That call turns on request validation, so reading
            ' form, query string or cookie values that contain markup-like input raises
            ' HttpRequestValidationException.
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed integer, so every instance reports the same value. The framework
            ' uses it to identify this page type.
            Return -1455028718
        End Function
    End Class
End Namespace
