<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.RadioButtonListSample" %>
<html>
<head><title>Radio button list sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:RadioButtonList id="RadioButtonList1" runat="server">
		<asp:ListItem>Item 1</asp:ListItem>
		<asp:ListItem>Item 2</asp:ListItem>
		<asp:ListItem>Item 3</asp:ListItem>
		<asp:ListItem>Item 4</asp:ListItem>
	</asp:RadioButtonList>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Select an item.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
