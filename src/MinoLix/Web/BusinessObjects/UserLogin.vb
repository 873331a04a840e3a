Namespace MinoLix.Web.BusinessObjects

    ''' <summary>
    ''' Credentials handed to MembershipPresenter.ExecuteUserLogin, which sets LoginStatus.
    ''' </summary>
    Public Class UserLogin

        Public Enum Status
            ''' <summary>
            ''' The enum's default value, held until a login is checked.
            ''' </summary>
            NotSet
            Success
            Failed
        End Enum

        Public Property LoginName As String

        Public Property Password As String

        Public Property LoginStatus As Status

    End Class

End Namespace
