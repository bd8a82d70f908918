<%@ Page AutoEventWireup="false" Inherits="Demo.UserAccount" %>
<html>
<head><title>User account sample</title></head>
<body>
<form id="Form1" runat="server">
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		User name <asp:TextBox id="tbxUserName" runat="server" />
		Password <asp:TextBox id="tbxPassword" runat="server" TextMode="Password" />
		<asp:Button id="cbRegister" runat="server" Text="Register" />
		<asp:Button id="cbLogIn" runat="server" Text="Log in" /><br />
		<asp:Label id="lblLogInStatus" runat="server" /><br />
		<asp:Label id="lblNotes1" runat="server">Sort, page and delete the accounts below.</asp:Label><br />
		<asp:Label id="lblNotes2" runat="server" />
		<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" AllowSorting="True">
			<PagerStyle Mode="NumericPages" />
			<Columns>
				<asp:TemplateColumn HeaderText="UserName" SortExpression="UserName">
					<ItemTemplate><asp:Label id="lblUserName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "UserName") %>' /></ItemTemplate>
				</asp:TemplateColumn>
				<asp:BoundColumn DataField="Date" HeaderText="Date" SortExpression="Date" />
				<asp:ButtonColumn CommandName="Delete" Text="Delete" />
			</Columns>
		</asp:DataGrid>
		<input id="hiddenEditRowIndex" type="hidden" value="-1" runat="server" />
		<input id="hiddenPageIndex" type="hidden" value="0" runat="server" />
		<input id="hiddenSortExpression" type="hidden" runat="server" />
	</solroRio:CallbackPanel>
</form>
</body>
</html>
