<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.AutoUpdate" %>
<html>
<head><title>Auto update sample</title></head>
<body>
<form id="Form1" runat="server">
	<h3>NYSE</h3>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server" AutoCallbackSpan="3000">
		<asp:DataGrid id="DataGrid1" runat="server" />
	</solroRio:CallbackPanel>
	<h3>TSE</h3>
	<solroRio:CallbackPanel id="CallbackPanel2" runat="server" AutoCallbackSpan="5000">
		<asp:DataGrid id="DataGrid2" runat="server" />
	</solroRio:CallbackPanel>
</form>
</body>
</html>
