Namespace ASP
    ''' <summary>
    ''' The compiled form of Theatre/TheatreDashboard.aspx, which the master's Dashboard link opens:
    ''' a plain heading inside the Theatre master page.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class theatre_theatredashboard_aspx
        Inherits Page
        Implements SessionState.IRequiresSessionState

        <DebuggerNonUserCode>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Theatre/TheatreDashboard.aspx"
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControlContent1(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <h2>Theatre Dashboard</h2>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.MasterPageFile = "~/Theatre/TheatreMaster.master"
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf __BuildControlContent1))
        End Sub
    End Class
End Namespace
