Namespace MinoLix.Web.Presenters

    Public Class ResetPasswordPresenter

        Private ReadOnly view As IResetPasswordView

        Public Sub New(ByVal view As IResetPasswordView)
            Me.view = view
        End Sub

        ''' <summary>
        ''' E-mails the member named by the view a link to the reset page. The link carries an
        ''' encrypted ticket that names the member and expires in a day; nothing is stored.
        ''' </summary>
        Public Sub SendPasswordResetTicket()
            Dim member As MembershipUser = Membership.GetUser(view.LoginName, False)
            Dim ticket As New FormsAuthenticationTicket(1, member.UserName, DateTime.Now, DateTime.Now.AddDays(1), False, "PasswordReset")
            Dim link As New Uri(HttpContext.Current.Request.Url, "resetpassword.aspx?ticket=" + HttpUtility.UrlEncode(FormsAuthentication.Encrypt(ticket)))
            AppGlobal.SendEmail(member.Email, "Password reset", "To choose a new password, open " + link.AbsoluteUri)
        End Sub

    End Class

End Namespace
