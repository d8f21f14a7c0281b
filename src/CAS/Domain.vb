Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Runs the data layer's queries on the database that the connection string "Theatre" names.
    ''' </summary>
    Friend Module Database
        ''' <summary>
        ''' Fills a table from sql, whose @p0, @p1, ... take the values in order, followed by the
        ''' criteria's WHERE clause when there is one.
        ''' </summary>
        Function Query(sql As String, criteria As Criteria, ParamArray values() As Object) As DataTable
            Using connection As New MySqlConnection(ConfigurationManager.ConnectionStrings("Theatre").ConnectionString),
                  command As New MySqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                If criteria IsNot Nothing Then command.CommandText &= criteria.ToWhere(command)
                ' An adapter keeps the query's row order: a table loaded from a reader takes the
                ' primary key, and Select() would then sort by it.
                Dim table As New DataTable
                Using adapter As New MySqlDataAdapter(command)
                    adapter.Fill(table)
                End Using
                Return table
            End Using
        End Function
    End Module

    Public Class HospitalBLL
        Public Function Retrieve(criteria As Criteria) As List(Of HospitalDto)
            Return (From row In Query("SELECT * FROM Hospital", criteria).Select()
                    Select New HospitalDto With {
                        .UserLoginValidityIntervel = CInt(row("UserLoginValidityIntervel")),
                        .CentralHospital = CBool(row("CentralHospital")),
                        .HospitalName = CStr(row("HospitalName")),
                        .HospitalAddress1 = CStr(row("HospitalAddress1")),
                        .HospitalAddress2 = CStr(row("HospitalAddress2")),
                        .HospitalAddress3 = CStr(row("HospitalAddress3")),
                        .HospitalAddress4 = CStr(row("HospitalAddress4"))}).ToList()
        End Function
    End Class

    Public Class MultiHospitalBLL
        Public Function RetrieveAsDt(criteria As Criteria) As DataTable
            Return Query("SELECT MultiHospitalName, MultiAddress1, MultiAddress2, MultiAddress3, MultiAddress4 FROM MultiHospital", criteria)
        End Function
    End Class

    Public Class MenuBLL
        Public Function GetModuleName(moduleCode As String) As DataTable
            Return Query("SELECT MODL_NAME FROM Module WHERE MODL_CODE = @p0", Nothing, moduleCode)
        End Function

        ''' <summary>
        ''' The entries of a module that the user holds rights to at a hospital. kind "E" is a menu
        ''' entry and "S" a special right; placement "TM" is the top menu, "MM" the side menu and ""
        ''' any. Rows come grouped by MenuGroupId, in menu order within each group. Rights are held by
        ''' user code, so the user name is not needed.
        ''' </summary>
        Public Function GetUserMenuData(hoCode As String, userCode As String, userName As String, moduleCode As String, kind As String, placement As String) As DataTable
            Return Query("SELECT m.MenuId, m.MenuName, m.MenuUrl, m.MenuGroupId, g.MenuGroup, m.ReportCode, m.Module, m.WMC_TOOLBUTTON, m.CMENU_UNIQUEID" &
                         " FROM Menu m JOIN UserMenuRight r ON r.MenuId = m.MenuId LEFT JOIN MenuGroup g ON g.MenuGroupId = m.MenuGroupId" &
                         " WHERE r.HoCode = @p0 AND r.UserCode = @p1 AND m.Module = @p2 AND m.MenuKind = @p3 AND (@p4 = '' OR m.Placement = @p4)" &
                         " ORDER BY g.GroupOrder, m.MenuGroupId, m.MenuOrder, m.MenuId", Nothing, hoCode, userCode, moduleCode, kind, placement)
        End Function
    End Class

    Public Class TheaterBLL
        Public Function Getoutlets(outletType As String, hoCode As String) As DataTable
            Return Query("SELECT OU_CODE, OUC_DESC FROM Outlet WHERE OU_TYPE = @p0 AND HoCode = @p1 ORDER BY OUC_DESC", Nothing, outletType, hoCode)
        End Function
    End Class

    Public Class SettingsBLL
        ''' <summary>The bill counters; an empty argument filters nothing.</summary>
        Public Function GetBillCounter(counterCode As String, outletCode As String) As DataTable
            Return Query("SELECT BC_CODE, BC_NAME, OU_CODE FROM BillCounter WHERE (@p0 = '' OR BC_CODE = @p0) AND (@p1 = '' OR OU_CODE = @p1)", Nothing, counterCode, outletCode)
        End Function
    End Class

    Public Class DoctorBLL
    End Class

    Public Class SpecialityBLL
    End Class

End Namespace
