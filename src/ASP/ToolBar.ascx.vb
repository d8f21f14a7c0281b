Namespace ASP
    ''' <summary>
    ''' The compiled form of UIComponents/ToolBar.ascx: one link a button, the caption shown only
    ''' with ShowCaption, the bar marked to hide itself when Autohide. Nothing when the list is empty.
    ''' </summary>
    Public Class uicomponents_toolbar_ascx
        Inherits UserControl

        Public Property Autohide As Boolean
        Public Property ShowCaption As Boolean

        ''' <summary>Kept in view state, so the buttons stay after a postback.</summary>
        Public Property ToolButtonList As List(Of ToolBarButton)
            Get
                Return CType(ViewState("ToolButtonList"), List(Of ToolBarButton))
            End Get
            Set(value As List(Of ToolBarButton))
                ViewState("ToolButtonList") = value
            End Set
        End Property

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            If ToolButtonList Is Nothing OrElse ToolButtonList.Count = 0 Then Return
            writer.Write("<div id=""" & ClientID & """ class=""ToolBar"" data-autohide=""" & Autohide.ToString().ToLower() & """>")
            For Each button As ToolBarButton In ToolButtonList
                writer.Write(String.Format("<a id=""{0}"" href=""{1}"" title=""{2}"">{3}</a>", HttpUtility.HtmlAttributeEncode(button.ButtonId),
                    HttpUtility.HtmlAttributeEncode(button.ButtonUrl), HttpUtility.HtmlAttributeEncode(button.ButtonTooltip),
                    If(ShowCaption, HttpUtility.HtmlEncode(button.ButtonCaption), "")))
            Next
            writer.Write("</div>")
        End Sub
    End Class
End Namespace
