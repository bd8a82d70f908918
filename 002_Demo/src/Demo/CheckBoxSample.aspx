<%@ Page AutoEventWireup="false" Inherits="Demo.CheckBoxSample" %>
<html>
<head><title>Check box sample</title></head>
<body>
<form id="Form1" runat="server">
	<asp:CheckBox id="CheckBox1" runat="server" Text="VB.NET" />
	<asp:CheckBox id="CheckBox2" runat="server" Text="C#.NET" />
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblStatus" runat="server">Check a box.</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
