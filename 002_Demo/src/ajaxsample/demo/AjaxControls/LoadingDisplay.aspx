<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.LodingDisplay" %>
<html>
<head><title>Loading display sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:RadioButtonList id="rbModel" runat="server">
		<asp:ListItem Value="pedge6800">PowerEdge 6800</asp:ListItem>
		<asp:ListItem Value="pedge6850">PowerEdge 6850</asp:ListItem>
		<asp:ListItem Value="blade">Blade servers</asp:ListItem>
		<asp:ListItem Value="precision690">Precision 690</asp:ListItem>
	</asp:RadioButtonList>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server" LoadingDisplay="Loading ...">
		<asp:Label id="lblModelName" runat="server" /><br />
		<asp:Image id="modelImage" runat="server" /><br />
		<asp:Label id="lblNotes" runat="server" />
	</solroRio:CallbackPanel>
</form>
</body>
</html>
