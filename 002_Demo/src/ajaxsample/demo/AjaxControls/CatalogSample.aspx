<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.CatalogSample" %>
<html>
<head><title>Catalog sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:ListBox id="listSeries" runat="server" Rows="7">
		<asp:ListItem Value="SeriesZ4">Z4</asp:ListItem>
		<asp:ListItem Value="SeriesX5">X5</asp:ListItem>
		<asp:ListItem Value="SeriesM">M</asp:ListItem>
		<asp:ListItem Value="Series7">7 Series</asp:ListItem>
		<asp:ListItem Value="Series6">6 Series</asp:ListItem>
		<asp:ListItem Value="Series5">5 Series</asp:ListItem>
		<asp:ListItem Value="Series3">3 Series</asp:ListItem>
	</asp:ListBox>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:ListBox id="listModel" runat="server" Rows="8" /><br />
		<asp:Image id="Image1" runat="server" /><br />
		<asp:Label id="lblModelName" runat="server">Select a series.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
