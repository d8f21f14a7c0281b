' Builds the shared frame for the theatre pages: the hospital or multi-hospital name and address,
' the module title, the outlet picker with the current-outlet label, and two menus written as HTML
' strings from per-user menu data. On the first request, Page_Load runs checkrights, LoadOutLets,
' FillHospitalInfo, LoadTopMenu and LoadMenu in that order. On every request it then copies the
' session's bill counter code and name onto the page. Session keys such as HoCode, UserCode,
' UserName, OutletCode and the BillCounter pair carry state between these methods, the outlet
' dropdown handler and content pages. LoadMenu also passes the menu items flagged as tool buttons
' to ToolBar1.
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Text
Imports System.Web.UI.WebControls

Partial Class Theatre_TheatreMaster
    Inherits System.Web.UI.MasterPage
    ''' <summary>
    ''' Helper used by Page_Load for the session check and for logging. LoadTopMenu and LoadMenu
    ''' declare a local GenFunction of the same name in their catch blocks, which hides this field
    ''' there.
    ''' </summary>
    Dim _genFn As New GenFunction

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postback or not, before any Session value below is read.
        _genFn.CheckSession()
        ' Rights, outlets, header and menus are built only on the first request; postbacks skip
        ' this block.
        If Not IsPostBack Then
            checkrights()
            Dim objSett As New SettingsBLL
            Dim objtblBill As New DataTable
            objtblBill = objSett.GetBillCounter("", "")
            LoadOutLets()
            hdnNurseCode.Value = Session("UserName")
            FillHospitalInfo()
            LoadTopMenu()
            LoadMenu()
        End If
        ' Runs on every request. Page_Load fires before DdlOutLet_SelectedIndexChanged, so on the
        ' postback that changes the outlet these lines first show the old session values, and the
        ' handler then overwrites them.
        Try
            hidoutCode.Value = Session("BillCounterCode")
            OutletName.InnerHtml = Session("BillCounterName")
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name &
                                 " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ' An outlet other than --Select-- picked in DdlOutLet becomes the session's outlet and the bill
    ' counter shown as the current outlet, at once. A content page's own postback sends the
    ' session's outlet back, which leaves it as it was.
    Protected Sub DdlOutLet_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles DdlOutLet.SelectedIndexChanged
        If DdlOutLet.SelectedValue <> "0" Then
            Session("OutletCode") = DdlOutLet.SelectedValue
            Session("BillCounterCode") = DdlOutLet.SelectedValue
            Session("BillCounterName") = DdlOutLet.SelectedItem.Text
            hidoutCode.Value = DdlOutLet.SelectedValue
            OutletName.InnerHtml = DdlOutLet.SelectedItem.Text
        End If
    End Sub

    ''' <summary>
    ''' Chooses a branch from the CentralHospital flag of the first hospital record. A stand-alone
    ''' hospital uses the HospitalDto fields, and a central hospital uses the multi-hospital row
    ''' whose MH_Code matches the session's HoCode. After either branch it always sets the module
    ''' title for code "TH".
    ''' </summary>
    Private Sub FillHospitalInfo()
        Dim objDoc As New DoctorBLL
        Dim dtdoc As New DoctorDto
        Dim objHospital As New HospitalBLL
        Dim objhospdetails As New HospitalDto
        Dim centerhosp As New MultiHospitalBLL
        Dim dtmultihosp As DataTable
        Dim objMenu As MenuBLL
        Dim objModule As Cylaza.Mediware.CAS.Domain.SpecialityBLL
        Dim dtModule As Cylaza.Mediware.CAS.Core.SpecialityDto
        dtModule = New Cylaza.Mediware.CAS.Core.SpecialityDto()
        objModule = New Cylaza.Mediware.CAS.Domain.SpecialityBLL()
        Dim _criteria As New Criteria
        ' The Criteria is empty, and only the first returned record is used for the ping interval,
        ' the flag and the labels.
        objhospdetails = objHospital.Retrieve(_criteria).ElementAtOrDefault(0)
        Alert1.PingInterval = objhospdetails.UserLoginValidityIntervel
        If objhospdetails.CentralHospital = False Then
            lblHospital.InnerText = objhospdetails.HospitalName
            ' Trims each of the four parts before testing and before appending, so whitespace-only
            ' parts are skipped. For example, parts "12 Main St", "", " North " and "" give "12
            ' Main St, North".
            Dim strAdd As String = ""
            If objhospdetails.HospitalAddress1.Trim.Length > 0 Then strAdd = objhospdetails.HospitalAddress1.Trim
            If objhospdetails.HospitalAddress2.Trim.Length > 0 Then
                If strAdd.Length > 0 Then
                    strAdd = strAdd & ", " & objhospdetails.HospitalAddress2.Trim
                Else
                    strAdd = objhospdetails.HospitalAddress2.Trim
                End If
            End If
            If objhospdetails.HospitalAddress3.Trim.Length > 0 Then
                If strAdd.Length > 0 Then
                    strAdd = strAdd & ", " & objhospdetails.HospitalAddress3.Trim
                Else
                    strAdd = objhospdetails.HospitalAddress3.Trim
                End If
            End If
            If objhospdetails.HospitalAddress4.Trim.Length > 0 Then
                If strAdd.Length > 0 Then
                    strAdd = strAdd & ", " & objhospdetails.HospitalAddress4.Trim
                Else
                    strAdd = objhospdetails.HospitalAddress4.Trim
                End If
            End If
            lblHAddress.InnerText = strAdd
        Else
            ' The same Criteria object is reused, so it is cleared first and then filtered on the
            ' session's HoCode.
            _criteria.Clear()
            _criteria.Add("MH_Code", "=", Session("HoCode").ToString, "")
            dtmultihosp = centerhosp.RetrieveAsDt(_criteria)
            ' If no multi-hospital row matches, the name and address labels keep whatever they
            ' held before.
            If IsNothing(dtmultihosp) = False AndAlso dtmultihosp.Rows.Count > 0 Then
                lblHospital.InnerText = dtmultihosp.Rows(0)("MultiHospitalName")
                Dim arrChar() As Char
                Dim strAdd As String = ""
                ' DBNull parts are skipped, and so are empty second and third parts. An empty fourth
                ' part leaves a trailing separator that the final trim removes.
                If IsDBNull(dtmultihosp.Rows(0)("MultiAddress1")) = False Then
                    ' Address1 is taken even when it is empty. A later part then sees length 0 and
                    ' starts the string with no leading separator, so "" and "Ward Rd" give "Ward
                    ' Rd".
                    strAdd = dtmultihosp.Rows(0)("MultiAddress1")
                End If
                If IsDBNull(dtmultihosp.Rows(0)("MultiAddress2")) = False AndAlso dtmultihosp.Rows(0)("MultiAddress2").ToString.Length > 0 Then
                    If strAdd.Length > 0 Then
                        strAdd = strAdd & ", " & dtmultihosp.Rows(0)("MultiAddress2")
                    Else
                        strAdd = dtmultihosp.Rows(0)("MultiAddress2")
                    End If
                End If
                If IsDBNull(dtmultihosp.Rows(0)("MultiAddress3")) = False AndAlso dtmultihosp.Rows(0)("MultiAddress3").ToString.Length > 0 Then
                    If strAdd.Length > 0 Then
                        strAdd = strAdd & ", " & dtmultihosp.Rows(0)("MultiAddress3")
                    Else
                        strAdd = dtmultihosp.Rows(0)("MultiAddress3")
                    End If
                End If
                If IsDBNull(dtmultihosp.Rows(0)("MultiAddress4")) = False Then
                    If strAdd.Length > 0 Then
                        strAdd = strAdd & ", " & dtmultihosp.Rows(0)("MultiAddress4")
                    Else
                        strAdd = dtmultihosp.Rows(0)("MultiAddress4")
                    End If
                End If
                ReDim arrChar(0)
                arrChar(0) = ","c
                ' Trim runs first so that TrimEnd can reach the comma. For example, "A, B, "
                ' becomes "A, B," and then "A, B".
                lblHAddress.InnerText = strAdd.Trim.TrimEnd(arrChar)
            End If

        End If

        '*********** Module Name ******************
        objMenu = New MenuBLL
        Dim dtModuleNAME As New DataTable
        ' Only the first row counts. A DBNull MODL_NAME, or no rows at all, leaves lblModuleTitle
        ' unchanged.
        dtModuleNAME = objMenu.GetModuleName("TH")
        If dtModuleNAME.Rows.Count >= 1 Then
            If IsDBNull(dtModuleNAME.Rows(0)("MODL_NAME")) = False Then
                lblModuleTitle.InnerText = dtModuleNAME.Rows(0)("MODL_NAME")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the "TM" menu rows as a list of links into DivTopMenu. A fixed Dashboard link comes
    ''' first, marked SelectedMenu. The data-index attribute counts only the data rows, from 0. When
    ''' no rows come back, DivTopMenu is left as it is, so the Dashboard link does not appear
    ''' either. Exceptions are logged only and nothing is shown to the user.
    ''' </summary>
    Private Sub LoadTopMenu()
        Dim objMenu As MenuBLL
        objMenu = New MenuBLL
        Dim objDT As New DataTable
        Dim strHtml As New System.Text.StringBuilder
        Dim strMenuUrl As String = ""
        Try
            objDT = objMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "TH", "E", "TM")
            If objDT.Rows.Count > 0 Then
                strHtml.AppendLine("<ul>")
                Dim i As Integer = 0
                strHtml.AppendLine("<li><a href='../Theatre/TheatreDashboard.aspx'  class='SelectedMenu' id='mnuDashboard'>Dashboard</a></li>")
                For Each row As DataRow In objDT.Select
                    strMenuUrl = row("MenuUrl")
                    ' Mid keeps at most the first 38 characters of the name; shorter names pass
                    ' through unchanged.
                    strHtml.AppendLine("<li><a href='" & strMenuUrl & "'  id='" & row("MenuId") & "' data-index='" & i & "'>" & Mid(row("MenuName").ToString, 1, 38) & "</a></li>")
                    i = i + 1
                Next
                DivTopMenu.InnerHtml = strHtml.ToString
            End If
        Catch ex As Exception
            Dim _genFn As New GenFunction
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name &
                                  " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the "MM" side menu as an accordion, with one radio input, label and article per menu
    ''' group. It collects the rows flagged WMC_TOOLBUTTON = "Y" as toolbar buttons that share each
    ''' item's URL. On an exception it logs the error and runs the client ShowError script, and
    ''' ToolBar1 is then not assigned.
    ''' </summary>
    Private Sub LoadMenu()
        Dim objMenu As MenuBLL
        objMenu = New MenuBLL
        Dim objDT As New DataTable
        ' Holds the previous row's group id. Its starting value 0 means no group is open yet, so a
        ' group id of 0 on the first row opens no group wrapper.
        Dim intSubMenuId As Integer
        Dim strHtml As New System.Text.StringBuilder
        Dim strMenuUrl As String = ""
        Dim lstToolBarButton As List(Of ToolBarButton)
        lstToolBarButton = New List(Of ToolBarButton)
        Try

            objDT = objMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "TH", "E", "MM")
            '******************** Menu - Starts Here *******************
            If objDT.Rows.Count > 0 Then
                strHtml.AppendLine("<div class='MenuToolDiv'>")
                strHtml.AppendLine("<img src='../img/CommonMenuSeletorWhite.png' style='vertical-align: middle; height: 20px;padding: 5px;'> Menu")
                strHtml.AppendLine("</div>")
            End If
            For Each row As DataRow In objDT.Select
                ' A new group starts whenever MenuGroupId differs from the previous row's. Rows of
                ' one group must therefore arrive next to each other, or that group is rendered as
                ' more than one section.
                If intSubMenuId <> row("MenuGroupId") Then
                    If intSubMenuId > 0 Then
                        strHtml.AppendLine("</article>")
                        strHtml.AppendLine("</div>")
                    End If
                    strHtml.AppendLine("<div class='divMenuGroup'>")
                    strHtml.AppendLine("<input id='ac-" & row("MenuGroupId") & "' name='accordion' type='radio' />")
                    strHtml.AppendLine("<label class='GroupTitle' for='ac-" & row("MenuGroupId") & "'>" & row("MenuGroup") & "</label>")
                    strHtml.AppendLine("<article class='ac-medium'>")
                End If

                ' Both branches below overwrite this value. For example, MenuUrl "Ward.aspx?x=1",
                ' MenuId 7, ReportCode 5, group 3 and Module "TH" give
                ' "Ward.aspx?x=1&Nsubmenuid=7&Code=5&Submenuid=3&Module=TH". With ReportCode 0 the
                ' Code part is left out.
                strMenuUrl = row("MenuUrl")
                If row("MenuUrl").ToString.IndexOf("?") > -1 Then
                    strMenuUrl = row("MenuUrl") & "&"
                Else
                    strMenuUrl = row("MenuUrl") & "?"
                End If
                strMenuUrl = strMenuUrl & "Nsubmenuid=" & row("MenuId")
                If row("ReportCode") > 0 Then
                    strMenuUrl = strMenuUrl & "&Code=" & row("ReportCode")
                End If

                strMenuUrl = strMenuUrl & "&Submenuid=" & row("MenuGroupId")
                strMenuUrl = strMenuUrl & "&Module=" & row("Module")


                ' The ExtUrl class is added when the finished URL contains "exturl" in any letter
                ' case, including in a query value.
                strHtml.AppendLine("<div id='" & row("MenuId") & "' data-url='" & strMenuUrl & "' class='SMenu " & IIf(strMenuUrl.ToLower.IndexOf("exturl") > -1, "ExtUrl", "") & "'>" & row("MenuName") & "</div>")

                If row("WMC_TOOLBUTTON") = "Y" Then
                    Dim toolbarbtn As New ToolBarButton
                    toolbarbtn.ButtonCaption = CType(row("MenuName"), String)
                    toolbarbtn.ButtonUrl = strMenuUrl
                    toolbarbtn.ButtonId = CType(row("MenuId"), String)
                    toolbarbtn.ButtonTooltip = CType(row("MenuName"), String)
                    lstToolBarButton.Add(toolbarbtn)
                End If
                intSubMenuId = row("MenuGroupId")
            Next
            ' Closes the last open group, since the loop closes a group only when the next one
            ' begins.
            If intSubMenuId > 0 Then
                strHtml.AppendLine("</article>")
                strHtml.AppendLine("</div>")
            End If
            If objDT.Rows.Count > 0 Then
                menuContainer.InnerHtml = strHtml.ToString
            Else
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>There is no menu available for you. You have no rights !<div>"
            End If
            '--------------ToolButton----------------------------------
            Me.ToolBar1.ToolButtonList = lstToolBarButton
            '******************** Menu - Ends Here ********************
        Catch ex As Exception
            Dim _genFn As New GenFunction
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name &
                                 " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Failed to Load Menu.');", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills DdlOutLet with the type "T" outlets for the session's HoCode. Session OutletCode is
    ''' cleared when it does not match any returned OU_CODE. BillCounterCode and BillCounterName are
    ''' not touched here.
    ''' </summary>
    Private Sub LoadOutLets()
        Dim objTheatre As TheaterBLL
        Dim _outdetails As DataTable
        objTheatre = New TheaterBLL
        _outdetails = objTheatre.Getoutlets("T", Session("HoCode"))


        If _outdetails.Select("OU_CODE='" & Session("OutletCode") & "'").Count = 0 Then
            Session("OutletCode") = String.Empty
        End If
        ' The items are cleared before binding so the list is not added twice. The placeholder is
        ' inserted after DataBind so it stays at index 0, and its value "0" is the one the
        ' selection handler ignores.
        DdlOutLet.Items.Clear()
        DdlOutLet.DataSource = _outdetails
        DdlOutLet.DataTextField = "OUC_DESC"
        DdlOutLet.DataValueField = "OU_Code"
        DdlOutLet.DataBind()
        DdlOutLet.Items.Insert(0, New ListItem("--Select--", "0"))
    End Sub

    ''' <summary>
    ''' Looks up the user's "S" menu data for the "Outlet Change" entry and records the result in
    ''' hidRightStatus as Y or N for client script. Without that right, whether because there are no
    ''' rows or no matching row, it registers scripts that give the OutletName span a text cursor
    ''' and an empty tooltip.
    ''' </summary>
    Public Sub checkrights()
        Dim objGen As New GenFunction
        Dim objMenu As MenuBLL
        objMenu = New MenuBLL
        Dim objDT As New DataTable
        Dim RightsDt As DataRow()
        objDT = objMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "TH", "S", "")
        If objDT.Rows.Count > 0 Then
            RightsDt = objDT.Select("CMENU_UNIQUEID='Outlet Change'")

            If RightsDt.Count > 0 Then
                hidRightStatus.Value = "Y"
            Else
                hidRightStatus.Value = "N"
                objGen.RunScript(Me, "$('span[id*=OutletName]').css('cursor', 'text');", True)
                objGen.RunScript(Me, "$('span[id*=OutletName]').attr('title', '');", True)
            End If
        Else
            hidRightStatus.Value = "N"
            objGen.RunScript(Me, "$('span[id*=OutletName]').css('cursor', 'text');", True)
            objGen.RunScript(Me, "$('span[id*=OutletName]').attr('title', '');", True)
        End If

    End Sub

End Class
