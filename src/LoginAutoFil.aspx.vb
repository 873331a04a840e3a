' A mobile sign-in page that is the view for two presenters: one signs users in, the other sends
' password reset tickets. Init builds both presenters and hides the error label. Load then sets
' the title, shows a not-found message when a "typ" query value is present, sends signed-in users
' onward, and clears survey data. The login button hands a UserLogin to the presenter, which
' answers by setting LoginResult. The forgot-password link fills _loginName, exposed as LoginName,
' before asking the reset presenter to send a ticket.
Imports MinoLix.Web.Views
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.BusinessObjects
Imports System.Web.Security
Imports System.Text.RegularExpressions
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Configuration

Partial Public Class mobile_CydeTec_login
    Inherits MinoLix.Web.UI.BasePage
    Implements MinoLix.Web.Views.IMembershipView, IResetPasswordView, System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Built in Login_Init with this page as its view; btnLogin_Click hands it the credentials to
    ''' check.
    ''' </summary>
    Private presenter As MinoLix.Web.Presenters.MembershipPresenter
    ''' <summary>
    ''' Built in Login_Init next to the login presenter; only the forgot-password handler calls it.
    ''' </summary>
    Private rpPresenter As ResetPasswordPresenter

    ''' <summary>
    ''' Casts the request's profile to the typed ProfileCommon so ProcessLoginResult can pass it to
    ''' AppGlobal.ClearWebsiteProfileProperties.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As ProfileCommon
        Get
            Return CType(Context.Profile, ProfileCommon)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

#Region " Page Level Events "

    '
    ' Accepts view events.
    '
  
    Protected Sub Login_Error(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Error
        '
        ' Get the exception that just occurred.
        '
        Dim ex As Exception = Server.GetLastError()
        '
        ' Set page name in the CurrentContext.
        '
        Diagnostics.CurrentContext.PageName = "CydeTec/Login.aspx"
        '
        ' send an email message about the error.
        '
        Diagnostics.CurrentContext.SendErrorEmail(ex)
    End Sub

    Protected Sub Login_Init(sender As Object, e As EventArgs) Handles Me.Init
        presenter = New MinoLix.Web.Presenters.MembershipPresenter(Me)
        rpPresenter = New ResetPasswordPresenter(Me)

        ' Each request starts with the label hidden. Only the "typ" check in Load, a failed
        ' forgot-password check or a failed login shows it again.
        lblLoginError.Visible = False

        ' Init runs before Load and the click handlers, so a visitor referred from a obsalia page
        ' is redirected before any sign-in work. The query string is passed on unchanged.
        If (HttpContext.Current.Request.UrlReferrer IsNot Nothing) Then
            ' Only the referrer's path is checked, lowercased, as a substring, so any path
            ' containing "obsalia" anywhere matches.
            If (HttpContext.Current.Request.UrlReferrer.AbsolutePath.ToLower.Contains("obsalia")) Then
                HttpContext.Current.Response.Redirect("/mobile/obsalia/login.aspx?" + HttpContext.Current.Request.QueryString.ToString())
            End If
        End If
    End Sub

    Protected Sub Login_Load(sender As Object, e As EventArgs) Handles Me.Load

        Page.Title = ConfigurationManager.AppSettings("CydeTecWebSiteName") + "Login"
        ' Only the presence of the key matters, so "?typ=" with an empty value also shows the
        ' message.
        If System.Web.HttpContext.Current.Request.QueryString.Item("typ") IsNot Nothing Then
            lblLoginError.Visible = True

            lblLoginError.Text = "Sorry! We’re unable to locate your information in our system. Please try again or, if you’d like to speak with the support team, call 1-800-555-0199."
        End If

        ' Response.Redirect with just a URL ends the request, so a signed-in user never reaches
        ' the cookie and session code below.
        If Page.Request.IsAuthenticated Then
            Response.Redirect("/mobile/cydetec/user/rewardstatus.aspx")
        End If
        If Page.Request.IsAuthenticated Then
            Response.Redirect("/mobile/obsalia/user/rewardstatus.aspx")
        End If

        ' Browser.Cookies reports whether the browser supports cookies, not whether any were sent.
        ' Resending "survey" with an expiry 30 days in the past makes the browser delete it.
        ' Without cookie support, the survey answers are cleared from session instead.
        If Request.Browser.Cookies Then
            Dim cookie As HttpCookie = Request.Cookies("survey")
            If cookie IsNot Nothing Then
                cookie.Expires = DateTime.Now.AddDays(-30)
                cookie.Secure = True
                Response.Cookies.Add(cookie)
            End If
        Else
            Session("vehicles") = Nothing
            Session("age") = Nothing
            Session("years") = Nothing
            Session("tires") = Nothing
            Session("brand") = Nothing
            Session("hear") = Nothing
        End If
    End Sub

#End Region

#Region " Event Handlers "

    Protected Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Response.Redirect("/mobile/default.aspx")
    End Sub

    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Both fields are trimmed before the check. The status starts as NotSet, and the
        ' presenter's answer comes back through the LoginResult setter, not as a return value.
        Dim login As New UserLogin()
        login.LoginName = txtEmail.Text.Trim()
        login.Password = txtPassword.Text.Trim()
        login.LoginStatus = UserLogin.Status.NotSet

        presenter.ExecuteUserLogin(login)
    End Sub

    Protected Sub lbtnNewUser_Click(sender As Object, e As EventArgs)
        Response.Redirect("step1.aspx")
    End Sub

    Protected Sub lbtnForgotPassword_Click(sender As Object, e As EventArgs)
        If (Not String.IsNullOrEmpty(txtEmail.Text.Trim())) AndAlso New Regex("^([\w\.\-]+)@([\w\-]+)((\.(\w){2,})+)$").IsMatch(txtEmail.Text.Trim()) Then
            ' The email is looked up as the user name, and the False argument leaves the user's
            ' last-activity time unchanged. If no account matches, the handler shows neither popup
            ' nor error.
            Dim memberUser As MembershipUser = Membership.GetUser(txtEmail.Text.Trim(), False)
            If memberUser IsNot Nothing Then
                ' set the username.
                Me._loginName = memberUser.UserName
                ' send the ticket email.
                rpPresenter.SendPasswordResetTicket()
                ' show the confirmation
                msgBox.ShowPopup(GenericPopupMobile.PopUpButton.OK, GenericPopupMobile.PopUpIcon.Information, "Email Sent", "An email containing password reset instruction has been sent to " + txtEmail.Text.Trim() + ".", String.Empty, String.Empty)
            End If
        Else
            lblLoginError.Text = "A valid email address is required."
            lblLoginError.Visible = True
        End If
    End Sub

#End Region

#Region " View Implementation "

    Private _isExistingUser As Boolean

    Public WriteOnly Property IsExistingUser() As Boolean Implements MinoLix.Web.Views.IMembershipView.IsExistingUser
        Set(ByVal value As Boolean)
            Me._isExistingUser = value
        End Set
    End Property

    ''' <summary>
    ''' The membership presenter delivers its login outcome by setting this property, so the setter
    ''' passes it straight to ProcessLoginResult.
    ''' </summary>
    Public WriteOnly Property LoginResult() As MinoLix.Web.BusinessObjects.UserLogin Implements MinoLix.Web.Views.IMembershipView.LoginResult
        Set(ByVal value As MinoLix.Web.BusinessObjects.UserLogin)
            ProcessLoginResult(value)
        End Set
    End Property

    Public WriteOnly Property LoginUserInformation() As MinoLix.Web.BusinessObjects.UserInformation Implements MinoLix.Web.Views.IMembershipView.LoginUserInformation
        Set(ByVal value As MinoLix.Web.BusinessObjects.UserInformation)
            ' deliberately do nothing since we are using email as the login name now. 
            ' no need to process user information from 3rd party Membership DB.
        End Set
    End Property

    ''' <summary>
    ''' Assigned only in lbtnForgotPassword_Click, from the stored account's user name rather than
    ''' the typed text. On other requests it stays Nothing.
    ''' </summary>
    Private _loginName As String
    Public ReadOnly Property LoginName() As String Implements IResetPasswordView.LoginName
        Get
            Return Me._loginName
        End Get
    End Property

    Private _newPassword As String
    Public ReadOnly Property NewPassword() As String Implements IResetPasswordView.NewPassword
        Get
            Return Me._newPassword
        End Get
    End Property

    Private _passwordResetAnswer As String
    Public ReadOnly Property PasswordResetAnswer() As String Implements IResetPasswordView.PasswordResetAnswer
        Get
            Return Me._passwordResetAnswer
        End Get
    End Property

    Private _passwordResetQuestion As String
    Public Property PasswordResetQuestion() _
        As String Implements IResetPasswordView.PasswordResetQuestion
        Get
            Return Me._passwordResetQuestion
        End Get

        Set(value As String)
            Me._passwordResetQuestion = value
        End Set
    End Property

    Private _resetPasswordResult As String
    Public Property ResetPasswordResult() As String _
        Implements IResetPasswordView.ResetPasswordResult

        Get
            Return Me._resetPasswordResult
        End Get

        Set(value As String)
            Me._resetPasswordResult = value
        End Set
    End Property

    Private _ticket As String
    Public ReadOnly Property Ticket() As String _
        Implements IResetPasswordView.Ticket
        Get
            Return Me._ticket
        End Get
    End Property

#End Region

#Region " Utilities "

    ''' <summary>
    ''' On success, the website profile properties are cleared before the redirect to the reward
    ''' status page. On failure, only the label's visibility changes, so it shows whatever text it
    ''' already holds.
    ''' </summary>
    Protected Sub ProcessLoginResult(ByVal result As UserLogin)
        If result.LoginStatus = MinoLix.Web.BusinessObjects.UserLogin.Status.Success Then
            AppGlobal.ClearWebsiteProfileProperties(Profile)


            Response.Redirect("/mobile/cydetec/user/rewardstatus.aspx")
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        Else
            lblLoginError.Visible = True
        End If
    End Sub

#End Region

End Class
