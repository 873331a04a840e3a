Namespace MinoLix.Web.Views

    ''' <summary>
    ''' Write-only outputs; ExecuteUserLogin sets IsExistingUser first, then LoginResult with its
    ''' status filled in.
    ''' </summary>
    Public Interface IMembershipView

        WriteOnly Property IsExistingUser() As Boolean

        WriteOnly Property LoginResult() As UserLogin

        WriteOnly Property LoginUserInformation() As UserInformation

    End Interface

End Namespace
