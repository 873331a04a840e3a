<%@ Control Language="C#" Inherits="GenericPopupMobile" %>
<asp:Panel ID="pnlPopup" runat="server" Visible="false" EnableViewState="false">
    <h3><asp:Label ID="lblTitle" runat="server" /></h3>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <input type="button" value="OK" onclick="this.parentNode.style.display='none'" />
</asp:Panel>
