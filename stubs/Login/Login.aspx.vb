' Stand-in for the application's sign-in, served at ~/Login.aspx: a plain form whose values become
' the signed-in session (UserName, UserRealName, UserCode, Designation, HoCode). It checks no
' password. With ?logout it abandons the session and shows the form again.
Namespace ASP
    Public Class login_aspx
        Inherits Page
        Implements SessionState.IRequiresSessionState

        Private Shared ReadOnly Fields() As String = {"UserName", "UserRealName", "UserCode", "Designation", "HoCode"}

        Protected Overrides Sub OnLoad(e As EventArgs)
            If Request.Url.Query = "?logout" Then Session.Abandon()
            If Request.HttpMethod = "POST" Then
                For Each field As String In Fields
                    Session(field) = Request.Form(field)
                Next
                Response.Redirect("~/Theatre/TheatreDashboard.aspx", True)
            End If
        End Sub

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""post"" action=""Login.aspx"">")
            For Each field As String In Fields
                writer.Write("<p><label>" & field & " <input name=""" & field & """ /></label></p>")
            Next
            writer.Write("<p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
        End Sub
    End Class
End Namespace
