Namespace MinoLix.Web.Views

    ''' <summary>
    ''' SendPasswordResetTicket reads only LoginName, which must name an existing member or the
    ''' lookup yields Nothing.
    ''' </summary>
    Public Interface IResetPasswordView

        ReadOnly Property LoginName() As String

        ReadOnly Property NewPassword() As String

        ReadOnly Property PasswordResetAnswer() As String

        Property PasswordResetQuestion() As String

        Property ResetPasswordResult() As String

        ReadOnly Property Ticket() As String

    End Interface

End Namespace
