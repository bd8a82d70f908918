<%@ Page AutoEventWireup="false" Inherits="Demo.ListBoxSample" %>
<html>
<head><title>List box sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:ListBox id="ListBox1" runat="server" SelectionMode="Multiple">
		<asp:ListItem>Apple</asp:ListItem>
		<asp:ListItem>Banana</asp:ListItem>
		<asp:ListItem>Cherry</asp:ListItem>
		<asp:ListItem>Grape</asp:ListItem>
	</asp:ListBox>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Select from listbox.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
