<%@ Page AutoEventWireup="false" Inherits="admin_remotesites" %>
<%@ Register TagPrefix="telerik" Namespace="Telerik.Web.UI" Assembly="Telerik.Web.UI" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
  <title>Remote Sites</title><asp:Literal ID="litHead" runat="server" />
</head>
<body>
  <form id="form1" runat="server">
    <telerik:RadStyleSheetManager ID="RadStyleSheetManager1" runat="server" />
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
    <asp:Image ID="Image1" runat="server" ImageUrl="~/images/blank.png" />
    <asp:Image ID="Image2" runat="server" ImageUrl="~/images/blank.png" />
    <telerik:RadAjaxPanel ID="MainPanel" runat="server">
      <p>Sites: <asp:Label ID="SitesLabel" runat="server" Text="0" /></p>
      <p>Hosts: <asp:Label ID="HostsLabel" runat="server" Text="0" /></p>
      <p>Shared Password Lists: <asp:Label ID="SharedPasswordListsLabel" runat="server" Text="0" /></p>
      <p>Shared Passwords: <asp:Label ID="SharedPasswordsLabel" runat="server" Text="0" /></p>
      <p>Expired Shared Passwords: <asp:Label ID="ExpiredSharedPasswordsLabel" runat="server" Text="0" /></p>
      <p>Audit Events: <asp:Label ID="AuditEventsLabel" runat="server" Text="0" /></p>
    </telerik:RadAjaxPanel>
  </form>
</body>
</html>
