Namespace MinoLix.Web.BusinessObjects

    ''' <summary>
    ''' The website profile. Its properties are declared in web.config, which names this class
    ''' in profile/@inherits.
    ''' </summary>
    Public Class ProfileCommon
        Inherits System.Web.Profile.ProfileBase
    End Class

End Namespace
