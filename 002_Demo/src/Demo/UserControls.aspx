<%@ Page AutoEventWireup="false" Inherits="Demo.UserControls" %>
<%@ Register TagPrefix="uc" TagName="UserControl" Src="UserControl.ascx" %>
<html>
<head><title>User controls sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:Label id="Label1" runat="server">First control</asp:Label>
	<uc:UserControl id="UserControl1" runat="server" />
	<asp:Label id="Label2" runat="server">Second control</asp:Label>
	<uc:UserControl id="UserControl2" runat="server" />
</form>
</body>
</html>
