<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.SlidShow" %>
<html>
<head><title>Slide show sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:ImageButton id="imgButtonFirst" runat="server" ImageUrl="images/benz/first.gif" AlternateText="First" />
	<asp:ImageButton id="imgButtonStartPause" runat="server" ImageUrl="images/benz/start.gif" AlternateText="Start / Pause" />
	<asp:ImageButton id="imgButtonLast" runat="server" ImageUrl="images/benz/last.gif" AlternateText="Last" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Image id="Image1" runat="server" ImageUrl="images/benz/benz0.jpg" />
		<input id="hiddenImageIndex" type="hidden" value="0" runat="server" />
	</solroRio:CallbackPanel>
</form>
</body>
</html>
