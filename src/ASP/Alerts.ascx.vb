Namespace ASP
    ''' <summary>
    ''' The compiled form of UIComponents/Alerts.ascx: a container for the module's alerts, and a
    ''' script that requests the current page every PingInterval minutes so that the signed-in
    ''' session stays valid. No ping when the interval is not above 0.
    ''' </summary>
    Public Class uicomponents_alerts_ascx
        Inherits UserControl

        Public Property CurrentModule As String

        ''' <summary>Kept in view state, so the ping goes on after a postback.</summary>
        Public Property PingInterval As Integer
            Get
                Return CInt(If(ViewState("PingInterval"), 0))
            End Get
            Set(value As Integer)
                ViewState("PingInterval") = value
            End Set
        End Property

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.Write("<div id=""" & ClientID & """ class=""Alerts"" data-module=""" & HttpUtility.HtmlAttributeEncode(CurrentModule) & """></div>")
            If PingInterval > 0 Then
                writer.Write("<script type=""text/javascript"">setInterval(function () { $.get(window.location.href); }, " & PingInterval * 60000 & ");</script>")
            End If
        End Sub
    End Class
End Namespace
