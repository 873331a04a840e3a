<%@ Page Language="C#" Inherits="mobile_CydeTec_login" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register TagPrefix="uc" TagName="GenericPopupMobile" Src="~/GenericPopupMobile.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta name="viewport" content="width=device-width, initial-scale=1" />
</head>
<body>
  <form id="form1" runat="server">
    <asp:TextBox ID="txtEmail" runat="server" />
    <ajaxToolkit:TextBoxWatermarkExtender ID="tbwEmail" runat="server" TargetControlID="txtEmail" WatermarkText="E-mail address" />
    <asp:Panel ID="pnlPassword" runat="server">
      <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
      <ajaxToolkit:TextBoxWatermarkExtender ID="TextBoxWatermarkExtender2" runat="server" TargetControlID="txtPassword" WatermarkText="Password" />
      <asp:LinkButton ID="lbtnForgotPassword" runat="server" Text="Forgot password?" OnClick="lbtnForgotPassword_Click" />
    </asp:Panel>
    <asp:Label ID="lblLoginError" runat="server" Text="The e-mail address or password is not correct." />
    <asp:Button ID="btnBack" runat="server" Text="Back" OnClick="btnBack_Click" />
    <asp:Button ID="btnLogin" runat="server" Text="Login" OnClick="btnLogin_Click" />
    <asp:LinkButton ID="lbtnNewUser" runat="server" Text="New user" OnClick="lbtnNewUser_Click" />
    <uc:GenericPopupMobile ID="msgBox" runat="server" />
  </form>
</body>
</html>
