''' <summary>One button of the ToolBar control. Serializable, so the list keeps in view state.</summary>
<Serializable>
Public Class ToolBarButton
    Public Property ButtonCaption As String
    Public Property ButtonUrl As String
    Public Property ButtonId As String
    Public Property ButtonTooltip As String
End Class
