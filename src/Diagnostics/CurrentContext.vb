Namespace Diagnostics

    Public Class CurrentContext

        ''' <summary>
        ''' The page that is being served, kept in the current request's items.
        ''' </summary>
        Public Shared Property PageName() As String
            Get
                Return CStr(HttpContext.Current.Items("PageName"))
            End Get
            Set(ByVal value As String)
                HttpContext.Current.Items("PageName") = value
            End Set
        End Property

        Public Shared Sub SendErrorEmail(ByVal ex As Exception)
            AppGlobal.SendEmail(ConfigurationManager.AppSettings("ErrorEmailAddress"), "Error on " + PageName, "Page: " + PageName + vbCrLf + ex.ToString())
        End Sub

    End Class

End Namespace
