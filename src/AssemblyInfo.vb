''' <summary>
''' The product's logo, licence type and footer note that the master page shows.
''' </summary>
Public Class AssemblyInfo

    ''' <summary>The logo's file name under ../Img/, from the setting ProductLogo.</summary>
    Public Shared Function GetProductLogo() As String
        Return ConfigurationManager.AppSettings("ProductLogo")
    End Function

    ''' <summary>
    ''' FooterDiv's CSS class. No licence has been bought for this build, and nothing changes that.
    ''' </summary>
    Public Shared Function GetLicenseType() As String
        Return "Unlicensed"
    End Function

    ''' <summary>The footer text, from the setting ApplicationFooterNote.</summary>
    Public Shared Function GetApplicationFooterNote() As String
        Return ConfigurationManager.AppSettings("ApplicationFooterNote")
    End Function

End Class
