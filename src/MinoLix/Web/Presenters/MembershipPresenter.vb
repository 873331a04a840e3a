Namespace MinoLix.Web.Presenters

    Public Class MembershipPresenter

        Private ReadOnly view As IMembershipView

        Public Sub New(ByVal view As IMembershipView)
            Me.view = view
        End Sub

        ''' <summary>
        ''' Checks the login against membership, signs a member in with the forms authentication
        ''' cookie, and hands the login back to the view with its status set.
        ''' </summary>
        Public Sub ExecuteUserLogin(ByVal login As UserLogin)
            view.IsExistingUser = Membership.GetUser(login.LoginName, False) IsNot Nothing
            If Membership.ValidateUser(login.LoginName, login.Password) Then
                FormsAuthentication.SetAuthCookie(login.LoginName, False)
                login.LoginStatus = UserLogin.Status.Success
            Else
                login.LoginStatus = UserLogin.Status.Failed
            End If
            view.LoginResult = login
        End Sub

    End Class

End Namespace
