<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.ClientAPI" %>
<html>
<head><title>Client API sample</title></head>
<body>
<form id="Form1" runat="server">
	<script type="text/javascript">
	function calculate() {
		DoAjaxCallback('CallbackPanel1', '');
	}
	</script>
	A <asp:TextBox id="textBox1" runat="server" />
	B <asp:TextBox id="textBox2" runat="server" />
	<asp:Button id="sumButton" runat="server" Text="A + B" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Total (A+B) = </asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
