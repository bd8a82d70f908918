<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.DropDownListSample" %>
<html>
<head><title>Drop-down list sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:DropDownList id="DropDownList1" runat="server">
		<asp:ListItem>Item1</asp:ListItem>
		<asp:ListItem>Item2</asp:ListItem>
		<asp:ListItem>Item3</asp:ListItem>
		<asp:ListItem>Item4</asp:ListItem>
	</asp:DropDownList>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Select an item.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
