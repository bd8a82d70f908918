<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.PassArguments" %>
<html>
<head><title>Passing arguments sample</title></head>
<body>
<form id="Form1" runat="server">
	<script type="text/javascript">
	function calculate() {
		DoAjaxCallback('CallbackPanel1', document.getElementById('TextBox1').value + ',' + document.getElementById('TextBox2').value);
	}
	</script>
	A <asp:TextBox id="TextBox1" runat="server" />
	B <asp:TextBox id="TextBox2" runat="server" />
	<asp:Button id="sumButton" runat="server" Text="A + B" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Total (A+B) = </asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
