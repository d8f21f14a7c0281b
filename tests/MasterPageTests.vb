''' <summary>
''' Drives the master page over HTTP against the running site. Each test writes its rows, signs in
''' through the sign-in page on a client that keeps the session cookie, opens the dashboard with its
''' white space collapsed, and looks for fragments of the rendered markup. Every test shares the one
''' Hospital row, so a test that changes it restores it in a Finally block. The assembly setting
''' runs the tests one at a time, so these changes never overlap.
''' </summary>
Public Class MasterPageTests

    <Fact>
    Public Sub DashboardOpensInsideTheMaster()
        Dim page As String = Open(SignIn("nurse", "", "U1", "nurse", "H1"))
        Assert.Contains("Theatre Management System </title>", page)
        Assert.Contains("class=""ModuleName"" style=""margin:0px;"">Theatre Management</h1>", page)
        Assert.Contains("<h2>Theatre Dashboard</h2>", page)
        ' The class Unlicensed is the fixed value that GetLicenseType returns.
        Assert.Contains("<div id=""FooterDiv"" class='Unlicensed'> <p style=""margin-top: 10px;""> Theatre module</p>", page)
        For Each script As String In {"function ShowError(title, message)", "function Logout()", "function ToggleMenu()", "function ChangeOutlet()", "jquery-1.10.2.min.js"}
            Assert.Contains(script, page)
        Next
        ' The hospital's interval is left at 0, so the alerts control writes no ping script.
        Assert.DoesNotContain("setInterval", page)
    End Sub

    <Fact>
    Public Sub SignInIsNeededAndTheMasterShowsTheUser()
        ' With no signed-in user the dashboard redirects, and HttpClient follows the redirect, so
        ' the last request it made is for the sign-in page.
        Assert.Equal("/Login.aspx", NewClient().GetAsync("/Theatre/TheatreDashboard.aspx").Result.RequestMessage.RequestUri.AbsolutePath)
        Dim page As String = Open(SignIn("jdoe", "john doe", "U2", "staff nurse", "H1"))
        ' The real name "john doe" and the designation "staff nurse" come back title-cased.
        Assert.Contains("<span class=""HospName"" title=""John Doe""> John Doe</span><br /> <span class=""TextNormal""> Staff Nurse ,<a", page)
        Assert.Contains("id=""ctl00_hdnNurseCode"" type=""hidden"" value=""jdoe""", page)
        ' A real name of one space falls back to the user name, which is also title-cased.
        Assert.Contains("title=""Jane Roe""> Jane Roe</span>", Open(SignIn("jane roe", " ", "U2", "staff nurse", "H1")))
    End Sub

    <Fact>
    Public Sub HospitalComesFromItsRowOrForACentralOneFromTheMultiHospitalRow()
        ' This UPDATE has no WHERE, so it sets every Hospital row; the address parts " " and ""
        ' are left out of the joined address, which gives "12 Main St, Town".
        Execute("UPDATE Hospital SET HospitalName = 'City Hospital', HospitalAddress1 = '12 Main St', HospitalAddress2 = ' ', HospitalAddress3 = 'Town', HospitalAddress4 = ''")
        Execute("REPLACE INTO MultiHospital VALUES ('H3', 'East Wing', 'A', 'B', NULL, '')")
        Dim client As HttpClient = SignIn("u", "", "U3", "d", "H3")
        Assert.Contains(">City Hospital</h1> <h2 id=""ctl00_lblHAddress"" class=""HospAddress"" style=""margin:0px;"">12 Main St, Town</h2>", Open(client))
        Try
            Execute("UPDATE Hospital SET CentralHospital = 1")
            ' For a central hospital the MultiHospital row of the signed-in hospital code is used
            ' instead, and its NULL and empty addresses are dropped, giving "A, B".
            Assert.Contains(">East Wing</h1> <h2 id=""ctl00_lblHAddress"" class=""HospAddress"" style=""margin:0px;"">A, B</h2>", Open(client))
        Finally
            Execute("UPDATE Hospital SET CentralHospital = 0")
        End Try
    End Sub

    <Fact>
    Public Sub TopMenuStartsWithDashboardAndCutsNames()
        AddMenus("H4", "U4", "(401, 'Theatre Schedule For The Whole Week And Month', 'Schedule.aspx', 0, 1, 0, 'TH', 'E', 'TM', 'N', NULL)",
                 "(402, 'Notes', 'Notes.aspx', 0, 2, 0, 'TH', 'E', 'TM', 'N', NULL)")
        ' The Dashboard link always comes first and is marked selected; the long name is cut to 38
        ' characters, and data-index counts the top menu rows from 0.
        Assert.Contains("<ul> <li><a href='../Theatre/TheatreDashboard.aspx' class='SelectedMenu' id='mnuDashboard'>Dashboard</a></li> " &
                        "<li><a href='Schedule.aspx' id='401' data-index='0'>Theatre Schedule For The Whole Week An</a></li> " &
                        "<li><a href='Notes.aspx' id='402' data-index='1'>Notes</a></li> </div>", Open(SignIn("u", "", "U4", "d", "H4")))
    End Sub

    <Fact>
    Public Sub SideMenuIsGroupedWithBuiltUrlsOrSaysThereIsNone()
        Execute("REPLACE INTO MenuGroup VALUES (51, 'Lists', 1), (52, 'Reports', 2)")
        AddMenus("H5", "U5", "(501, 'Bookings', 'Ot.aspx', 51, 1, 0, 'TH', 'E', 'MM', 'N', NULL)",
                 "(502, 'Daily', 'Report.aspx?a=1', 52, 1, 7, 'TH', 'E', 'MM', 'N', NULL)",
                 "(503, 'Portal', 'Go.aspx?ExtUrl=1', 52, 2, 0, 'TH', 'E', 'MM', 'N', NULL)")
        ' Each URL gets Nsubmenuid, then Code when ReportCode is not 0 (7 here but 0 for 501),
        ' then Submenuid and Module; a URL that contains ExtUrl also gets the class ExtUrl.
        Assert.Contains("<label class='GroupTitle' for='ac-51'>Lists</label> <article class='ac-medium'> " &
                        "<div id='501' data-url='Ot.aspx?Nsubmenuid=501&Submenuid=51&Module=TH' class='SMenu '>Bookings</div> </article> </div> " &
                        "<div class='divMenuGroup'> <input id='ac-52' name='accordion' type='radio' /> <label class='GroupTitle' for='ac-52'>Reports</label> <article class='ac-medium'> " &
                        "<div id='502' data-url='Report.aspx?a=1&Nsubmenuid=502&Code=7&Submenuid=52&Module=TH' class='SMenu '>Daily</div> " &
                        "<div id='503' data-url='Go.aspx?ExtUrl=1&Nsubmenuid=503&Submenuid=52&Module=TH' class='SMenu ExtUrl'>Portal</div> </article> </div> </section>",
                        Open(SignIn("u", "", "U5", "d", "H5")))
        ' A user code that holds no rights gets no menu rows, so the toolbar receives an empty
        ' list and renders nothing.
        Dim page As String = Open(SignIn("u", "", "U5-none", "d", "H5"))
        Assert.Contains("There is no menu available for you. You have no rights !", page)
        Assert.DoesNotContain("class=""ToolBar""", page)
    End Sub

    <Fact>
    Public Sub ToolButtonsAreTheSideMenuRowsFlaggedY()
        Execute("REPLACE INTO MenuGroup VALUES (61, 'Work', 1)")
        AddMenus("H6", "U6", "(601, 'Book', 'Ot.aspx', 61, 1, 0, 'TH', 'E', 'MM', 'Y', NULL)",
                 "(602, 'List', 'List.aspx', 61, 2, 0, 'TH', 'E', 'MM', 'N', NULL)")
        ' Only 601, flagged Y, becomes a button; HtmlAttributeEncode turns each & in the URL into
        ' &amp;.
        Assert.Contains("<div id=""ctl00_ToolBar1"" class=""ToolBar"" data-autohide=""true"">" &
                        "<a id=""601"" href=""Ot.aspx?Nsubmenuid=601&amp;Submenuid=61&amp;Module=TH"" title=""Book"">Book</a></div>",
                        Open(SignIn("u", "", "U6", "d", "H6")))
    End Sub

    <Fact>
    Public Sub OutletChangeRightLetsTheUserChangeTheOutlet()
        Execute("REPLACE INTO Outlet VALUES ('O8', 'Theatre Eight', 'T', 'H8')")
        AddMenus("H8", "U8", "(801, 'Change', '', 0, 1, 0, 'TH', 'S', '', 'N', 'Outlet Change')")
        Dim client As HttpClient = SignIn("u", "", "U8", "d", "H8")
        Dim page As String = Open(client)
        ' The special right whose CMENU_UNIQUEID is "Outlet Change" sets the status to Y, so the
        ' outlet name stays clickable.
        Assert.Contains("id=""ctl00_hidRightStatus"" type=""hidden"" value=""Y""", page)
        Assert.DoesNotContain("css('cursor', 'text')", page)
        page = PostBack(client, page, "ctl00$DdlOutLet", "O8")
        ' Posting "0", the --Select-- value, keeps O8, and a fresh GET still shows O8, so the
        ' chosen outlet outlives the postback and is kept in the session.
        For Each shown As String In {page, PostBack(client, page, "ctl00$DdlOutLet", "0"), Open(client)}
            Assert.Contains("style=""margin-left:10px"">Theatre Eight</span>", shown)
            Assert.Contains("id=""ctl00_hidoutCode"" type=""hidden"" value=""O8""", shown)
            Assert.Contains("var oucode = 'O8';", shown)
        Next
    End Sub

    <Fact>
    Public Sub WithoutTheRightTheOutletNameIsPlainText()
        AddMenus("H9", "U9", "(901, 'Other right', '', 0, 1, 0, 'TH', 'S', '', 'N', 'Other')")
        ' Both a different special right and no rights at all give N.
        For Each userCode As String In {"U9", "U9-none"}
            Dim page As String = Open(SignIn("u", "", userCode, "d", "H9"))
            Assert.Contains("id=""ctl00_hidRightStatus"" type=""hidden"" value=""N""", page)
            Assert.Contains("$('span[id*=OutletName]').css('cursor', 'text');$('span[id*=OutletName]').attr('title', '');", page)
        Next
    End Sub

    <Fact>
    Public Sub OutletListHoldsTheHospitalsTheatresAndClearsAnotherHospitalsOutlet()
        Execute("REPLACE INTO Outlet VALUES ('O7A', 'Theatre A', 'T', 'H7'), ('O7B', 'Theatre B', 'T', 'H7b'), ('O7P', 'Pharmacy', 'P', 'H7b')")
        AddMenus("H7", "U7", "(701, 'Change', '', 0, 1, 0, 'TH', 'S', '', 'N', 'Outlet Change')")
        Dim client As HttpClient = SignIn("u", "", "U7", "d", "H7")
        Assert.Contains("var oucode = 'O7A';", PostBack(client, Open(client), "ctl00$DdlOutLet", "O7A"))
        ' Signing in again on the same client at H7b lists only H7b's type T outlets, and clears
        ' the outlet O7A chosen at H7, so oucode ends up empty.
        Dim page As String = Open(SignIn("u", "", "U7", "d", "H7b", client))
        Assert.Contains("id=""ctl00_DdlOutLet"" style=""width: 100%;""> <option value=""0"">--Select--</option> <option value=""O7B"">Theatre B</option> </select>", page)
        Assert.Contains("if (''.length > 0) { var oucode = '';", page)
    End Sub

    <Fact>
    Public Sub MenuThatFailsToLoadIsLoggedAndShown()
        ' The NULL ReportCode makes LoadMenu fail, and that failure is both logged and shown
        ' through ShowError.
        AddMenus("H10", "U10", "(1001, 'Broken', 'B.aspx', 0, 1, NULL, 'TH', 'E', 'MM', 'N', NULL)")
        ' The log's length is taken first, so only text added by this request is searched.
        Dim logged As Integer = LogText().Length
        Assert.Contains("ShowError('Error','Failed to Load Menu.');", Open(SignIn("u", "", "U10", "d", "H10")))
        Assert.Contains("Method : LoadMenu", LogText().Substring(logged))
    End Sub

    <Fact>
    Public Sub AlertsPingCarriesTheHospitalsInterval()
        Execute("UPDATE Hospital SET UserLoginValidityIntervel = 5")
        Try
            ' An interval of 5 minutes times 60000 gives 300000 milliseconds.
            Assert.Contains("setInterval(function () { $.get(window.location.href); }, 300000);", Open(SignIn("u", "", "U11", "d", "H11")))
        Finally
            ' The Hospital row is set back to 0 so that the other tests write no ping script.
            Execute("UPDATE Hospital SET UserLoginValidityIntervel = 0")
        End Try
    End Sub

End Class
