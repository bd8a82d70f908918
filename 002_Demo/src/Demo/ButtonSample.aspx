<%@ Page AutoEventWireup="false" Inherits="Demo.ButtonSample" %>
<html>
<head><title>Button sample</title></head>
<body>
<form id="Form1" runat="server">
	<input id="InputButton1" type="button" value="InputButton1" runat="server" />
	<asp:Button id="SubmitButton1" runat="server" Text="SubmitButton1" />
	<asp:ImageButton id="ImageButton1" runat="server" AlternateText="ImageButton1" />
	<asp:LinkButton id="LinkButton1" runat="server">LinkButton1</asp:LinkButton>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Click a button.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
