Namespace MinoLix.Web.UI

    ''' <summary>
    ''' Adds no members to System.Web.UI.Page; pages can derive from it.
    ''' </summary>
    Public Class BasePage
        Inherits System.Web.UI.Page
    End Class

End Namespace
