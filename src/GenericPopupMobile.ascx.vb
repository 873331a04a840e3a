Partial Public Class GenericPopupMobile
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' The only button choice the popup offers.
    ''' </summary>
    Public Enum PopUpButton
        OK
    End Enum

    ''' <summary>
    ''' The only icon choice the popup offers.
    ''' </summary>
    Public Enum PopUpIcon
        Information
    End Enum

    Protected WithEvents pnlPopup As Panel
    Protected WithEvents lblTitle As Label
    Protected WithEvents lblMessage As Label

    ''' <summary>
    ''' Puts the title and message into their labels and makes the panel visible.
    ''' </summary>
    Public Sub ShowPopup(ByVal button As PopUpButton, ByVal icon As PopUpIcon, ByVal title As String, ByVal message As String, ByVal okUrl As String, ByVal cancelUrl As String)
        lblTitle.Text = title
        lblMessage.Text = message
        pnlPopup.Visible = True
    End Sub

End Class
