''' <summary>
''' Checks the data layer's queries on the shared database: each test first writes its own rows with
''' REPLACE INTO, so a rerun overwrites them instead of adding duplicates, then calls a BLL method
''' and compares the returned DataTable. It covers the Criteria WHERE clause with its parameters,
''' the menu query's filters and order, and the outlet filter.
''' </summary>
Public Class DataLayerTests

    <Fact>
    Public Sub CriteriaFiltersWithParametersAndEmptySelectsAll()
        Execute("REPLACE INTO MultiHospital (MH_Code, MultiHospitalName, MultiAddress1) VALUES ('CR1', 'North', NULL), ('CR2', 'South', '2 Road')")
        Dim hospitals As New MultiHospitalBLL
        Dim criteria As New Criteria
        criteria.Add("MH_Code", "=", "CR1", "")
        Dim table As DataTable = hospitals.RetrieveAsDt(criteria)
        Assert.Equal("North", table.Rows.Cast(Of DataRow).Single()("MultiHospitalName"))
        Assert.True(IsDBNull(table.Rows(0)("MultiAddress1")))
        criteria.Clear()
        ' The whole string is bound as one parameter value, so the quotes and OR are compared as
        ' text against MH_Code and match no row instead of widening the WHERE clause.
        criteria.Add("MH_Code", "=", "CR1' OR '1'='1", "")
        Assert.Equal(0, hospitals.RetrieveAsDt(criteria).Rows.Count)
        criteria.Clear()
        ' After Clear, ToWhere returns "", so the query selects every MultiHospital row; other
        ' tests add rows too, so only the two written here are counted on.
        Assert.True(hospitals.RetrieveAsDt(criteria).Rows.Count >= 2)
    End Sub

    <Fact>
    Public Sub MenuDataFollowsKindPlacementRightsAndGroups()
        Execute("REPLACE INTO MenuGroup VALUES (31, 'Second', 2), (32, 'First', 1)")
        AddMenus("HM", "UM", "(301, 'Top', 'Top.aspx', 0, 1, 0, 'TH', 'E', 'TM', 'N', NULL)",
                 "(302, 'B2', 'B2.aspx', 31, 2, 0, 'TH', 'E', 'MM', 'N', NULL)",
                 "(303, 'A1', 'A1.aspx', 32, 1, 0, 'TH', 'E', 'MM', 'N', NULL)",
                 "(304, 'B1', 'B1.aspx', 31, 1, 0, 'TH', 'E', 'MM', 'N', NULL)",
                 "(305, 'Right', '', 0, 1, 0, 'TH', 'S', 'MM', 'N', 'Outlet Change')",
                 "(306, 'Other module', 'X.aspx', 31, 3, 0, 'OT', 'E', 'MM', 'N', NULL)")
        ' Menu 307 is granted to UX only, so UM's results below must never contain it.
        AddMenus("HM", "UX", "(307, 'Not held', 'N.aspx', 31, 4, 0, 'TH', 'E', 'MM', 'N', NULL)")
        Dim menus As New MenuBLL
        Dim ids = Function(kind As String, placement As String) String.Join(",",
            From row In menus.GetUserMenuData("HM", "UM", "um", "TH", kind, placement).Select() Select row("MenuId"))
        Assert.Equal("301", ids("E", "TM"))
        ' Group 32 has GroupOrder 1 and group 31 has GroupOrder 2, so 303 comes first; within
        ' group 31, MenuOrder 1 (304) precedes 2 (302); 306 belongs to module OT and is dropped.
        Assert.Equal("303,304,302", ids("E", "MM"))
        Assert.Equal("305", ids("S", ""))
        ' An empty placement matches any, giving 301, 302, 303 and 304; 305 is kind S, 306 is
        ' another module and 307 is not held.
        Assert.Equal(4, ids("E", "").Split(","c).Length)
        ' Rights are stored per hospital code, and UM holds none at HX.
        Assert.Equal(0, menus.GetUserMenuData("HX", "UM", "um", "TH", "E", "").Rows.Count)
    End Sub

    <Fact>
    Public Sub OutletsAreThoseOfTheHospitalAndType()
        Execute("REPLACE INTO Outlet VALUES ('OA2', 'Theatre 2', 'T', 'HO'), ('OA1', 'Theatre 1', 'T', 'HO'), ('OP', 'Pharmacy', 'P', 'HO'), ('OB', 'Theatre B', 'T', 'HB')")
        Dim outlets As DataTable = New TheaterBLL().Getoutlets("T", "HO")
        ' ORDER BY OUC_DESC puts Theatre 1 ahead of Theatre 2 even though OA2 was inserted first;
        ' OP is type P and OB belongs to hospital HB.
        Assert.Equal({"OA1", "OA2"}, From row In outlets.Select() Select CStr(row("OU_CODE")))
        Assert.Equal("Theatre 1", outlets.Rows(0)("OUC_DESC"))
    End Sub

End Class
