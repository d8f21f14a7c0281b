' Assembles the page shell that every Theatre content page is rendered inside: a document head
' with a title, a viewport meta tag, an icon, stylesheets and a "head" slot, followed by a body
' form holding a script manager, alerts, hospital headings, an outlet picker, hidden fields, a
' menu, a toolbar, the main content slot and a status bar. FrameworkInitialize sets the shared
' string-resource pointer and then calls __BuildControlTree, which builds the head and the form
' and adds each child in a fixed order. The render delegates for the head and the form then write
' the children by index, with static markup, resource slices and session values written between
' them. Because rendering uses those indexes, the order in which children are added and the order
' in which they are rendered must stay in step.
Imports System.Runtime.CompilerServices
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Extends Theatre_TheatreMaster. Fields such as head, form1, DdlOutLet and BottomStatDiv are
    ''' not declared here, so they are inherited. Each builder assigns its field as soon as the
    ''' control exists, so code in the base class can reach every control once the tree is built.
    ''' </summary>
    <CompilerGlobalScope>
    Public Class theatre_theatremaster_master
        Inherits Theatre_TheatreMaster

        ''' <summary>
        ''' Holds the template a content page supplies for the "head" slot. __BuildControlhead fills
        ''' it from ContentTemplates, and it stays Nothing when no page supplies that slot.
        ''' </summary>
        Private __Template_head As ITemplate
        Private __Template_ContentPlaceHolder1 As ITemplate
        ''' <summary>
        ''' Shared by every instance in the application domain, so only the first instance
        ''' constructed reads the string resource; later instances reuse __stringResource.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Sets the virtual path that relative URLs resolve against, loads the shared string
        ''' resource once, and declares the two slots that content pages may fill.
        ''' </summary>
        <DebuggerNonUserCode>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Theatre/TheatreMaster.master"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                __initialized = True
            End If
            ' Registers the slot names that content pages can target; these pair with the "head"
            ' and "ContentPlaceHolder1" lookups made later in the build methods.
            ContentPlaceHolders.Add("head")
            ContentPlaceHolders.Add("contentplaceholder1")
        End Sub

        ''' <summary>
        ''' Exposes the head template with a single-instance container of type MasterPage, so its
        ''' controls are created once and their IDs can be reached as fields on the content page.
        ''' </summary>
        <TemplateInstanceAttribute(TemplateInstance.Single)>
        <TemplateContainer(GetType(MasterPage))>
        Public Overridable Property Template_head As ITemplate
            Get
                Return __Template_head
            End Get
            Set(value As ITemplate)
                __Template_head = value
            End Set
        End Property

        <TemplateInstanceAttribute(TemplateInstance.Single)>
        <TemplateContainer(GetType(MasterPage))>
        Public Overridable Property Template_ContentPlaceHolder1 As ITemplate
            Get
                Return __Template_ContentPlaceHolder1
            End Get
            Set(value As ITemplate)
                __Template_ContentPlaceHolder1 = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the title element, whose only child is a fixed literal text.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim titleControl As New HtmlTitle()
            Dim parser As IParserAccessor = titleControl
            parser.AddParsedSubObject(New LiteralControl("Ellíder Theatre Management System"))
            Return titleControl
        End Function

        ''' <summary>
        ''' Builds a viewport meta tag so the layout scales to the device width at an initial zoom
        ''' of 1.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control4() As HtmlMeta
            Dim metaControl As New HtmlMeta()
            metaControl.Name = "viewport"
            metaControl.Content = "width=device-width, initial-scale=1"
            Return metaControl
        End Function

        ''' <summary>
        ''' Builds the favicon link. The rel attribute is set through IAttributeAccessor because
        ''' HtmlLink has no typed property for it.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            CType(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            link.Href = "../Img/favicon.ico"
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Unlike the other links, this href has no "../" prefix, so it resolves inside the folder
        ''' of this master's path (~/Theatre/) and not one level up.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "css/TheatreStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control9() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/ClockStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control10() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/listbox.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control11() As HtmlLink
            Dim link As New HtmlLink()
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            link.Href = "../jqueryui/css/stickytooltip.css"
            Return link
        End Function

        ''' <summary>
        ''' Builds the last stylesheet link; media="screen" keeps basic.css out of printed output.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control12() As HtmlLink
            Dim link As New HtmlLink()
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            link.Href = "../css/basic.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("media", "screen")
            Return link
        End Function

        ''' <summary>
        ''' Creates the "head" slot. When a content page supplies a template, its controls are
        ''' placed in the slot; otherwise the slot holds only a line break and indentation. The
        ''' field head is assigned before the ID is set, so the base class sees the same instance
        ''' either way.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlhead() As ContentPlaceHolder
            Dim placeHolder As New ContentPlaceHolder()
            head = placeHolder
            placeHolder.ID = "head"
            If ContentTemplates IsNot Nothing Then
                __Template_head = CType(ContentTemplates("head"), ITemplate)
            End If
            If __Template_head IsNot Nothing Then
                InstantiateInContentPlaceHolder(placeHolder, __Template_head)
            Else
                Dim parser As IParserAccessor = placeHolder
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            End If
            Return placeHolder
        End Function

        ''' <summary>
        ''' Builds the head element with eleven children in this order: title (0), viewport meta
        ''' (1), icon (2), five stylesheets (3 to 7), two more stylesheets (8 and 9), and the head
        ''' slot (10). __Render__control2 renders by these indexes, so inserting or moving a child
        ''' shifts every later index.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control2() As HtmlHead
            Dim headControl As New HtmlHead("head")
            Dim titleControl As HtmlTitle = __BuildControl__control3()
            Dim basicLink As HtmlLink
            Dim headPlaceHolder As ContentPlaceHolder
            Dim viewportMeta As HtmlMeta
            Dim iconLink, emrLink, theatreLink, jqueryLink, clockLink, listboxLink, tooltipLink As HtmlLink
            Dim parser As IParserAccessor = headControl
            parser.AddParsedSubObject(titleControl)
            viewportMeta = __BuildControl__control4()
            parser.AddParsedSubObject(viewportMeta)
            iconLink = __BuildControl__control5()
            parser.AddParsedSubObject(iconLink)
            emrLink = __BuildControl__control6()
            parser.AddParsedSubObject(emrLink)
            theatreLink = __BuildControl__control7()
            parser.AddParsedSubObject(theatreLink)
            jqueryLink = __BuildControl__control8()
            parser.AddParsedSubObject(jqueryLink)
            clockLink = __BuildControl__control9()
            parser.AddParsedSubObject(clockLink)
            listboxLink = __BuildControl__control10()
            parser.AddParsedSubObject(listboxLink)
            tooltipLink = __BuildControl__control11()
            parser.AddParsedSubObject(tooltipLink)
            basicLink = __BuildControl__control12()
            parser.AddParsedSubObject(basicLink)
            headPlaceHolder = __BuildControlhead()
            parser.AddParsedSubObject(headPlaceHolder)
            ' Replaces the head's default child rendering with __Render__control2, which
            ' interleaves the children with raw markup and session values.
            headControl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return headControl
        End Function

        ''' <summary>
        ''' Renders head children 0 to 10 in order. Between them it writes contiguous slices of the
        ''' shared string resource, plus a script tag for the clock plug-in written as plain text,
        ''' so its src is not resolved and is relative to the requesting page's URL.
        ''' </summary>
        Private Sub __Render__control2(__w As HtmlTextWriter, parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            ' The resource slices chain end to end: 0+349=349, then 349+3543=3892, 3892+723=4615,
            ' 4615+24961=29576 and 29576+5942=35518. Each slice starts where the one before it
            ' ended.
            Me.WriteUTF8ResourceString(__w, 0, 349, True)
            parameterContainer.Controls(6).RenderControl(__w)
            __w.Write(vbCrLf & "    <script src=""../jqueryui/js/Clock_Plug_in.min.js"" type=""text/javascript""></script>" & vbCrLf & "    ")
            parameterContainer.Controls(7).RenderControl(__w)
            parameterContainer.Controls(8).RenderControl(__w)
            parameterContainer.Controls(9).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 349, 3543, True)
            ' The session's OutletCode is written directly into the head markup, here and at three
            ' more points. When the key is missing, Write receives Nothing and nothing is emitted
            ' at that spot.
            __w.Write(Me.Session("OutletCode"))
            Me.WriteUTF8ResourceString(__w, 3892, 723, True)
            __w.Write(Me.Session("OutletCode"))
            Me.WriteUTF8ResourceString(__w, 4615, 24961, True)
            __w.Write(Me.Session("OutletCode"))
            ' This fixed fragment closes a quoted script string and opens a var oucode = ' string
            ' literal, which the following session write fills in; the output depends on the
            ' surrounding resource slices staying exactly as they are.
            __w.Write("'.length > 0) {" & vbCrLf & "                    var oucode = '")
            __w.Write(Me.Session("OutletCode"))
            Me.WriteUTF8ResourceString(__w, 29576, 5942, True)
            ' Renders the head slot last, after all shared scripts and styles, so content-page
            ' head markup appears after them in the output.
            parameterContainer.Controls(10).RenderControl(__w)
        End Sub

        ''' <summary>
        ''' Enables page methods, so client script can call static server methods exposed on the
        ''' page. The form adds the manager as its first child, ahead of the other Ajax-dependent
        ''' controls.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            manager.EnablePageMethods = True
            Return manager
        End Function

        ''' <summary>
        ''' Creates the alerts user control. It is attached to the page before its ID and properties
        ''' are set, and it receives the module code "TH" through CurrentModule.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlalert1() As uicomponents_alerts_ascx
            Dim alertControl As New uicomponents_alerts_ascx()
            alert1 = alertControl
            alertControl.InitializeAsUserControl(Me.Page)
            alertControl.ID = "alert1"
            alertControl.CurrentModule = "TH"
            Return alertControl
        End Function

        ''' <summary>
        ''' The heading text "Hospital Name" is only a default literal. Nothing here replaces it;
        ''' any real value must come from code that uses the lblHospital field.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControllblHospital() As HtmlGenericControl
            Dim heading As New HtmlGenericControl("h1")
            lblHospital = heading
            heading.ID = "lblHospital"
            CType(heading, IAttributeAccessor).SetAttribute("class", "HospName")
            CType(heading, IAttributeAccessor).SetAttribute("style", "margin:0px;margin-top:5px;")
            Dim parser As IParserAccessor = heading
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Hospital Name"))
            Return heading
        End Function

        ''' <summary>
        ''' Default literal "Address", shown until other code sets lblHAddress.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControllblHAddress() As HtmlGenericControl
            Dim heading As New HtmlGenericControl("h2")
            lblHAddress = heading
            heading.ID = "lblHAddress"
            CType(heading, IAttributeAccessor).SetAttribute("class", "HospAddress")
            CType(heading, IAttributeAccessor).SetAttribute("style", "margin:0px;")
            Dim parser As IParserAccessor = heading
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Address"))
            Return heading
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControllblModuleTitle() As HtmlGenericControl
            Dim heading As New HtmlGenericControl("h1")
            lblModuleTitle = heading
            heading.ID = "lblModuleTitle"
            CType(heading, IAttributeAccessor).SetAttribute("class", "ModuleName")
            CType(heading, IAttributeAccessor).SetAttribute("style", "margin:0px;")
            Dim parser As IParserAccessor = heading
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Module"))
            Return heading
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlDivTopMenu() As HtmlGenericControl
            Dim menuDiv As New HtmlGenericControl("div")
            DivTopMenu = menuDiv
            menuDiv.ID = "DivTopMenu"
            Dim parser As IParserAccessor = menuDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "          " & vbCrLf & "        "))
            Return menuDiv
        End Function

        ''' <summary>
        ''' Builds the outlet label. It shows "--Select outlet--" until changed, and clicking it
        ''' calls the client function ChangeOutlet().
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlOutletName() As HtmlGenericControl
            Dim outletSpan As New HtmlGenericControl("span")
            OutletName = outletSpan
            outletSpan.ID = "OutletName"
            CType(outletSpan, IAttributeAccessor).SetAttribute("class", "DropDownPanel")
            CType(outletSpan, IAttributeAccessor).SetAttribute("title", "Current outlet. Click here to change outLet")
            CType(outletSpan, IAttributeAccessor).SetAttribute("onclick", "ChangeOutlet();")
            CType(outletSpan, IAttributeAccessor).SetAttribute("style", "margin-left:10px")
            Dim parser As IParserAccessor = outletSpan
            parser.AddParsedSubObject(New LiteralControl("--Select outlet--"))
            Return outletSpan
        End Function

        ''' <summary>
        ''' Hidden input with no initial value. The explicit type attribute repeats what
        ''' HtmlInputHidden already renders.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlhdnNurseCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnNurseCode = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnNurseCode"
            Return hidden
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhidoutCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidoutCode = hidden
            hidden.ID = "hidoutCode"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhidBillCounterCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidBillCounterCode = hidden
            hidden.ID = "hidBillCounterCode"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhidRightStatus() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidRightStatus = hidden
            hidden.ID = "hidRightStatus"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' Empty section with class ac-container; it is rendered inside divLeftMenu, which starts
        ''' hidden, and is left for menu items added elsewhere.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlmenuContainer() As HtmlGenericControl
            Dim section As New HtmlGenericControl("section")
            menuContainer = section
            CType(section, IAttributeAccessor).SetAttribute("class", "ac-container")
            section.ID = "menuContainer"
            CType(section, IAttributeAccessor).SetAttribute("style", "margin-top: 0px;")
            Dim parser As IParserAccessor = section
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return section
        End Function

        ''' <summary>
        ''' Creates the toolbar user control, attached to the page before its Autohide and
        ''' ShowCaption settings are applied.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlToolBar1() As uicomponents_toolbar_ascx
            Dim toolBarControl As New uicomponents_toolbar_ascx()
            ToolBar1 = toolBarControl
            toolBarControl.InitializeAsUserControl(Me.Page)
            toolBarControl.ID = "ToolBar1"
            toolBarControl.Autohide = True
            toolBarControl.ShowCaption = True
            Return toolBarControl
        End Function

        ''' <summary>
        ''' Creates the main content slot. It instantiates the content page's "ContentPlaceHolder1"
        ''' template when one exists, and otherwise falls back to whitespace.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlContentPlaceHolder1() As ContentPlaceHolder
            Dim placeHolder As New ContentPlaceHolder()
            ContentPlaceHolder1 = placeHolder
            placeHolder.ID = "ContentPlaceHolder1"
            If ContentTemplates IsNot Nothing Then
                __Template_ContentPlaceHolder1 = CType(ContentTemplates("ContentPlaceHolder1"), ITemplate)
            End If
            If __Template_ContentPlaceHolder1 IsNot Nothing Then
                InstantiateInContentPlaceHolder(placeHolder, __Template_ContentPlaceHolder1)
            Else
                Dim parser As IParserAccessor = placeHolder
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            End If
            Return placeHolder
        End Function

        ''' <summary>
        ''' Default entry with value "0", so a submitted list that is still on "--Select--" can be
        ''' told apart from a real outlet.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControl__control14() As ListItem
            Dim selectItem As New ListItem()
            selectItem.Value = "0"
            selectItem.Text = "--Select--"
            Return selectItem
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control13(__ctrl As ListItemCollection)
            Dim selectItem As ListItem = __BuildControl__control14()
            __ctrl.Add(selectItem)
        End Sub

        ''' <summary>
        ''' Applies the theme skin before the ID and items are set, then seeds the list with the
        ''' single "--Select--" item; any real outlets must be added later.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlDdlOutLet() As DropDownList
            Dim dropDown As New DropDownList()
            DdlOutLet = dropDown
            dropDown.ApplyStyleSheetSkin(Me.Page)
            dropDown.ID = "DdlOutLet"
            CType(dropDown, IAttributeAccessor).SetAttribute("Style", "width: 100%;")
            __BuildControl__control13(dropDown.Items)
            Return dropDown
        End Function

        ''' <summary>
        ''' Starts hidden, and an invisible control renders nothing, so the status bar appears only
        ''' if other code sets Visible to True. Static ClientIDMode keeps the id "BottomStatDiv"
        ''' unprefixed in the HTML, so client script can find it by that exact id.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlBottomStatDiv() As HtmlGenericControl
            Dim statusDiv As New HtmlGenericControl("div")
            BottomStatDiv = statusDiv
            statusDiv.ID = "BottomStatDiv"
            statusDiv.Visible = False
            statusDiv.ClientIDMode = System.Web.UI.ClientIDMode.Static
            CType(statusDiv, IAttributeAccessor).SetAttribute("style", "width: 100%; text-align: left; background-color: rgb(236, 236, 236);color: black;  font-size: 11px; line-height: 10px;  height: 22px; position: fixed;  bottom: 20px; left: 0px; border-top: 1px solid gray; padding-top: 3px; float: left; -webkit-transition: all 0.5s ease;-moz-transition: all 0.5s ease; -o-transition: all 0.5s ease;transition: all 0.5s ease;")
            Dim parser As IParserAccessor = statusDiv
            ' Its content is the resource slice 35518 to 40072 (35518+4554), which continues the
            ' chain right after the last head slice; __Renderform1 resumes at 40072.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(35518, 4554, True))
            Return statusDiv
        End Function

        ''' <summary>
        ''' Adds sixteen form children in a fixed order: ScriptManager (0), alerts (1), the three
        ''' headings (2 to 4), top menu (5), outlet label (6), the four hidden fields (7 to 10),
        ''' menu section (11), toolbar (12), content slot (13), outlet list (14) and status bar
        ''' (15). __Renderform1 depends on exactly these indexes.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function __BuildControlform1() As HtmlForm
            Dim formControl As New HtmlForm()
            form1 = formControl
            formControl.ID = "form1"
            Dim manager As ScriptManager = __BuildControlScriptManager1()
            Dim billCounterHidden, rightStatusHidden As HtmlInputHidden
            Dim menuSection As HtmlGenericControl
            Dim toolBarControl As uicomponents_toolbar_ascx
            Dim contentHolder As ContentPlaceHolder
            Dim outletList As DropDownList
            Dim statusDiv As HtmlGenericControl
            Dim alertControl As uicomponents_alerts_ascx
            Dim hospitalHeading, addressHeading, moduleHeading, topMenuDiv, outletSpan As HtmlGenericControl
            Dim nurseHidden, outCodeHidden As HtmlInputHidden
            Dim parser As IParserAccessor = formControl
            parser.AddParsedSubObject(manager)
            alertControl = __BuildControlalert1()
            parser.AddParsedSubObject(alertControl)
            hospitalHeading = __BuildControllblHospital()
            parser.AddParsedSubObject(hospitalHeading)
            addressHeading = __BuildControllblHAddress()
            parser.AddParsedSubObject(addressHeading)
            moduleHeading = __BuildControllblModuleTitle()
            parser.AddParsedSubObject(moduleHeading)
            topMenuDiv = __BuildControlDivTopMenu()
            parser.AddParsedSubObject(topMenuDiv)
            outletSpan = __BuildControlOutletName()
            parser.AddParsedSubObject(outletSpan)
            nurseHidden = __BuildControlhdnNurseCode()
            parser.AddParsedSubObject(nurseHidden)
            outCodeHidden = __BuildControlhidoutCode()
            parser.AddParsedSubObject(outCodeHidden)
            billCounterHidden = __BuildControlhidBillCounterCode()
            parser.AddParsedSubObject(billCounterHidden)
            rightStatusHidden = __BuildControlhidRightStatus()
            parser.AddParsedSubObject(rightStatusHidden)
            menuSection = __BuildControlmenuContainer()
            parser.AddParsedSubObject(menuSection)
            toolBarControl = __BuildControlToolBar1()
            parser.AddParsedSubObject(toolBarControl)
            contentHolder = __BuildControlContentPlaceHolder1()
            parser.AddParsedSubObject(contentHolder)
            outletList = __BuildControlDdlOutLet()
            parser.AddParsedSubObject(outletList)
            statusDiv = __BuildControlBottomStatDiv()
            parser.AddParsedSubObject(statusDiv)
            formControl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Renderform1))
            Return formControl
        End Function

        ''' <summary>
        ''' Writes the body layout around the form children: the error div, the header with logo and
        ''' hospital info, the lock iframe, user details, left menu, content, footer and status bar.
        ''' Children are taken by their index from __BuildControlform1.
        ''' </summary>
        Private Sub __Renderform1(__w As HtmlTextWriter, parameterContainer As Control)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "     ")
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "    <div id=""divErrorMessage"" style=""display: none;"">" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""DivTopHeader"" class=""TopHeader"">" & vbCrLf & "        <div id=""DivProductLogo"">" & vbCrLf & "            <img src=""../Img/")
            ' Whatever AssemblyInfo.GetProductLogo returns is appended after "../Img/" to form the
            ' logo's src; it is written unencoded.
            __w.Write(Global.AssemblyInfo.GetProductLogo())
            __w.Write(""" style=""height: 57px; padding: 3px 8px;"" border=""0""" & vbCrLf & "                alt="""" />" & vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivHospitalInfo"">" & vbCrLf & "            ")
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "        </div>" & vbCrLf & "        <iframe id=""CallingLockPage"" style=""width: 100%; height: 100%; border: 0px; display: none;" & vbCrLf & "            position: absolute; z-index: 1000000;""></iframe>" & vbCrLf & "       " & vbCrLf & "        ")
            parameterContainer.Controls(5).RenderControl(__w)
            ' Resumes the resource chain: 40072+559=40631, 40631+718=41349, 41349+316=41665,
            ' 41665+446=42111 and 42111+764=42875.
            Me.WriteUTF8ResourceString(__w, 40072, 559, True)
            parameterContainer.Controls(6).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 40631, 718, True)
            ' Shows UserRealName when it is non-blank after trimming, and otherwise UserName, in
            ' proper case; for example "JOHN SMITH" becomes "John Smith". IIf evaluates both
            ' branches, and ToString is called on UserRealName, so a missing UserRealName key
            ' throws while rendering.
            __w.Write(StrConv(CStr(IIf(Me.Session("UserRealName").ToString().Trim().Length > 0, Me.Session("UserRealName"), Me.Session("UserName"))), VbStrConv.ProperCase))
            Me.WriteUTF8ResourceString(__w, 41349, 316, True)
            __w.Write(StrConv(CStr(IIf(Me.Session("UserRealName").ToString().Trim().Length > 0, Me.Session("UserRealName"), Me.Session("UserName"))), VbStrConv.ProperCase))
            __w.Write("</span><br />" & vbCrLf & "                    <span class=""TextNormal"">" & vbCrLf & "                        ")
            ' Designation from the session, also in proper case.
            __w.Write(StrConv(CStr(Me.Session("Designation")), VbStrConv.ProperCase))
            Me.WriteUTF8ResourceString(__w, 41665, 446, True)
            ' Index 7 is the hidden input hdnNurseCode; indexes 8 to 10 follow after the header
            ' closes.
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    ")
            parameterContainer.Controls(8).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(9).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(10).RenderControl(__w)
            __w.Write(vbCrLf & "    <div id=""divLeftMenu"" data-out=""0"" style=""width: 20%; float: left; display: none;"">" & vbCrLf & "        ")
            ' The menu section (11) sits inside divLeftMenu, which is written with display:none
            ' and data-out="0", so the menu starts hidden.
            parameterContainer.Controls(11).RenderControl(__w)
            __w.Write(vbCrLf & "    </div>" & vbCrLf & "   " & vbCrLf & "        ")
            parameterContainer.Controls(12).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
            parameterContainer.Controls(13).RenderControl(__w)
            __w.Write(vbCrLf & "   " & vbCrLf & "    <div id=""FooterDiv"" class='")
            ' The value of AssemblyInfo.GetLicenseType becomes the footer's CSS class, so footer
            ' styling varies with that value.
            __w.Write(Global.AssemblyInfo.GetLicenseType())
            __w.Write("'>" & vbCrLf & "        <p style=""margin-top: 10px;"">" & vbCrLf & "            ")
            __w.Write(Global.AssemblyInfo.GetApplicationFooterNote())
            Me.WriteUTF8ResourceString(__w, 42111, 764, True)
            ' The outlet list (14) is rendered inside the footer's table cell, not next to the
            ' outlet label.
            parameterContainer.Controls(14).RenderControl(__w)
            __w.Write(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    ")
            parameterContainer.Controls(15).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
        End Sub

        ''' <summary>
        ''' Builds the whole page: a doctype and html literal, the head, a body-opening literal, the
        ''' form, and closing literals, all added to this master in document order.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Sub __BuildControlTree(__ctrl As theatre_theatremaster_master)
            Dim headControl As HtmlHead
            Dim formControl As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            headControl = __BuildControl__control2()
            parser.AddParsedSubObject(headControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            formControl = __BuildControlform1()
            parser.AddParsedSubObject(formControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The base class is initialized first. The resource pointer must be set before the tree is
        ''' built, because BottomStatDiv's resource-based literal and both render delegates read
        ''' slices through it.
        ''' </summary>
        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
        End Sub
    End Class
End Namespace
