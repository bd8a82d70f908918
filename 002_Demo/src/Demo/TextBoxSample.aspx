<%@ Page AutoEventWireup="false" Inherits="Demo.TextBoxSample" %>
<html>
<head><title>Text box sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:TextBox id="TextBoxData" runat="server" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:TextBox id="txtDisplay" runat="server" ReadOnly="True" /><br />
		Characters: <asp:Label id="lblCharacters" runat="server">0</asp:Label><br />
		Capitals: <asp:Label id="lblCapital" runat="server">0</asp:Label><br />
		Spaces: <asp:Label id="lblSpace" runat="server">0</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
