Imports System.Text.RegularExpressions

' The tests share one database and one hospital row, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The database that the site uses, and clients of the site that the README's test command serves
''' at SITE_URL from SITE_ROOT.
''' </summary>
Module Site
    ReadOnly Url As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    ReadOnly Root As String = If(Environment.GetEnvironmentVariable("SITE_ROOT"), "../../../../src")
    Const Dashboard As String = "/Theatre/TheatreDashboard.aspx"

    ''' <summary>Runs sql, whose @p0, @p1, ... take the values in order.</summary>
    Sub Execute(sql As String, ParamArray values() As Object)
        Using connection As New MySqlConnection(ConfigurationManager.ConnectionStrings("Theatre").ConnectionString),
              command As New MySqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Adds rows of Menu, given as SQL values (MenuId, MenuName, MenuUrl, MenuGroupId, MenuOrder,
    ''' ReportCode, Module, MenuKind, Placement, WMC_TOOLBUTTON, CMENU_UNIQUEID), and the user's
    ''' rights to them.
    ''' </summary>
    Sub AddMenus(hoCode As String, userCode As String, ParamArray menus() As String)
        For Each menu As String In menus
            Execute("REPLACE INTO Menu (MenuId, MenuName, MenuUrl, MenuGroupId, MenuOrder, ReportCode, Module, MenuKind, Placement, WMC_TOOLBUTTON, CMENU_UNIQUEID) VALUES " & menu)
            Execute("REPLACE INTO UserMenuRight VALUES (@p0, @p1, @p2)", hoCode, userCode, CInt(menu.Split(","c)(0).TrimStart("("c)))
        Next
    End Sub

    Function NewClient() As HttpClient
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer}) With {.BaseAddress = New Uri(Url)}
    End Function

    ''' <summary>Signs in through the sign-in page, on a new client unless one is given.</summary>
    Function SignIn(userName As String, realName As String, userCode As String, designation As String, hoCode As String, Optional client As HttpClient = Nothing) As HttpClient
        client = If(client, NewClient())
        client.PostAsync("/Login.aspx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"UserName", userName}, {"UserRealName", realName}, {"UserCode", userCode}, {"Designation", designation}, {"HoCode", hoCode}})).Result.EnsureSuccessStatusCode()
        Return client
    End Function

    ''' <summary>The dashboard, with each run of white space made one space.</summary>
    Function Open(client As HttpClient) As String
        Return Regex.Replace(client.GetStringAsync(Dashboard).Result, "\s+", " ")
    End Function

    ''' <summary>Posts the dashboard back with its hidden fields and one field set; shown as Open shows it.</summary>
    Function PostBack(client As HttpClient, page As String, name As String, value As String) As String
        Dim fields As New Dictionary(Of String, String) From {{name, value}}
        For Each hidden As Match In Regex.Matches(page, "type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            fields(hidden.Groups(1).Value) = Net.WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        Return Regex.Replace(client.PostAsync(Dashboard, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result, "\s+", " ")
    End Function

    Function LogText() As String
        Dim path As String = IO.Path.Combine(Root, "App_Data", "Theatre.log")
        Return If(IO.File.Exists(path), IO.File.ReadAllText(path), "")
    End Function
End Module
