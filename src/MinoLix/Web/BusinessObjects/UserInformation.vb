Namespace MinoLix.Web.BusinessObjects

    ''' <summary>
    ''' A member's details from the membership store; the login page receives it and ignores it.
    ''' </summary>
    Public Class UserInformation
    End Class

End Namespace
