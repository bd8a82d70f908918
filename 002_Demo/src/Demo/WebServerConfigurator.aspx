<%@ Page AutoEventWireup="false" Inherits="Demo.WebServerConfigurator" %>
<html>
<head><title>Web server configurator</title></head>
<body>
<form id="Form1" runat="server">
	<asp:Label id="lblTitle" runat="server">Configure your dedicated web server</asp:Label>
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblTotalTop" runat="server">Total : $119 / month</asp:Label>
		<table>
			<tr><td>Processor</td><td><asp:DropDownList id="listProcessor" runat="server">
				<asp:ListItem Value="SC24">SC24</asp:ListItem>
				<asp:ListItem Value="SS24">SS24</asp:ListItem>
				<asp:ListItem Value="SS28">SS28</asp:ListItem>
				<asp:ListItem Value="SS32">SS32</asp:ListItem>
				<asp:ListItem Value="SS34">SS34</asp:ListItem>
				<asp:ListItem Value="SM950D">SM950D</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblProcessor" runat="server">$119</asp:Label></td></tr>
			<tr><td>Primary hard disk</td><td><asp:DropDownList id="listPriHDD" runat="server">
				<asp:ListItem Value="80_GB">80 GB</asp:ListItem>
				<asp:ListItem Value="120_GB">120 GB</asp:ListItem>
				<asp:ListItem Value="200_GB">200 GB</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblPriHDD" runat="server"></asp:Label></td></tr>
			<tr><td>Secondary hard disk</td><td><asp:DropDownList id="listSecHDD" runat="server">
				<asp:ListItem Value="None">None</asp:ListItem>
				<asp:ListItem Value="40_GB">40 GB</asp:ListItem>
				<asp:ListItem Value="80_GB">80 GB</asp:ListItem>
				<asp:ListItem Value="120_GB">120 GB</asp:ListItem>
				<asp:ListItem Value="200_GB">200 GB</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblSecHDD" runat="server"></asp:Label></td></tr>
			<tr><td>Memory</td><td><asp:DropDownList id="listMemory" runat="server">
				<asp:ListItem Value="1024_ MB_ RAM">1024  MB  RAM</asp:ListItem>
				<asp:ListItem Value="2048_ MB_ RAM">2048  MB  RAM</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblMemory" runat="server"></asp:Label></td></tr>
			<tr><td>Controller</td><td><asp:DropDownList id="listController" runat="server">
				<asp:ListItem Value="IDE">IDE</asp:ListItem>
				<asp:ListItem Value="IDE_RAID_1">IDE RAID 1</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblController" runat="server"></asp:Label></td></tr>
			<tr><td>IP addresses</td><td><asp:DropDownList id="listIP" runat="server">
				<asp:ListItem Value="5_IP">5 IP</asp:ListItem>
				<asp:ListItem Value="13_IP">13 IP</asp:ListItem>
				<asp:ListItem Value="29_IP">29 IP</asp:ListItem>
				<asp:ListItem Value="61_IP">61 IP</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblIP" runat="server"></asp:Label></td></tr>
			<tr><td>Bandwidth</td><td><asp:DropDownList id="listBandwidth" runat="server">
				<asp:ListItem Value="1500_GB">1500 GB</asp:ListItem>
				<asp:ListItem Value="2500_GB">2500 GB</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblBandwidth" runat="server"></asp:Label></td></tr>
			<tr><td>Port speed</td><td><asp:DropDownList id="listPort" runat="server">
				<asp:ListItem Value="10_Mbps">10 Mbps</asp:ListItem>
				<asp:ListItem Value="100_Mbps">100 Mbps</asp:ListItem>
			</asp:DropDownList></td><td><asp:Label id="lblPort" runat="server"></asp:Label></td></tr>
		</table>
		Total: <asp:Label id="lblTotalBottom" runat="server">$119</asp:Label>
	</solroRio:CallbackPanel>
</form>
</body>
</html>
