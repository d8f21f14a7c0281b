Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Conditions that the BLL classes turn into a parameterised WHERE clause. An empty Criteria
    ''' selects everything.
    ''' </summary>
    Public Class Criteria
        Private ReadOnly _conditions As New List(Of Tuple(Of String, String, Object))

        Public Sub Clear()
            _conditions.Clear()
        End Sub

        ''' <summary>
        ''' Field and operator are written into the SQL as given; the value always goes in as a
        ''' parameter. The fourth argument keeps the callers' form: conditions are joined with AND.
        ''' </summary>
        Public Sub Add(field As String, compare As String, value As Object, conjunction As String)
            _conditions.Add(Tuple.Create(field, compare, value))
        End Sub

        ''' <summary>
        ''' " WHERE field op @c0 AND ..." with each value added to the command, or "" when empty.
        ''' </summary>
        Friend Function ToWhere(command As MySqlCommand) As String
            Dim parts As New List(Of String)
            For Each condition In _conditions
                Dim name As String = "@c" & parts.Count
                parts.Add(condition.Item1 & " " & condition.Item2 & " " & name)
                command.Parameters.AddWithValue(name, condition.Item3)
            Next
            Return If(parts.Count = 0, "", " WHERE " & String.Join(" AND ", parts))
        End Function
    End Class

    Public Class HospitalDto
        Public Property UserLoginValidityIntervel As Integer
        Public Property CentralHospital As Boolean
        Public Property HospitalName As String
        Public Property HospitalAddress1 As String
        Public Property HospitalAddress2 As String
        Public Property HospitalAddress3 As String
        Public Property HospitalAddress4 As String
    End Class

    Public Class DoctorDto
    End Class

    Public Class SpecialityDto
    End Class

End Namespace
