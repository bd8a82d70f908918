<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.SaveState" %>
<html>
<head><title>Save state sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:TextBox id="textBox1" runat="server" />
	<asp:Button id="sumButton" runat="server" Text="Add" />
	<asp:CheckBox id="chkSaveState" runat="server" AutoPostBack="True" Checked="True" Text="Save state" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Total = 0</asp:Label>
		<input id="hiddenTotal" type="hidden" runat="server" />
	</solroRio:CallbackPanel>
</form>
</body>
</html>
