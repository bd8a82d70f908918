<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.CustomRender" %>
<html>
<head><title>Custom render sample</title></head>
<body>
<form id="Form1" runat="server">
	A <asp:TextBox id="textBox1" runat="server" />
	B <asp:TextBox id="textBox2" runat="server" />
	<asp:CheckBox id="cbxCustomRender" runat="server" Text="Custom render" />
	<asp:Button id="sumButton" runat="server" Text="A + B" />
	<asp:Label id="Label1" runat="server">Checked, the handler writes its own answer instead of the panel.</asp:Label>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Total (A+B) = </asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
