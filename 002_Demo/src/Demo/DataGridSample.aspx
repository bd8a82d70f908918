<%@ Page AutoEventWireup="false" Inherits="Demo.DataGridSample" %>
<html>
<head><title>Data grid sample</title></head>
<body>
<form id="Form1" runat="server">
	<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
		<asp:Label id="lblNotes1" runat="server">Sort, page, edit and delete the products below.</asp:Label><br />
		<asp:Label id="lblNotes2" runat="server" />
		<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" AllowSorting="True">
			<PagerStyle Mode="NumericPages" />
			<Columns>
				<asp:TemplateColumn HeaderText="ProductName" SortExpression="ProductName">
					<ItemTemplate><asp:Label id="lblProductName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "ProductName") %>' /></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="tbxProductName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "ProductName") %>' /></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="QuantityPerUnit" SortExpression="QuantityPerUnit">
					<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "QuantityPerUnit") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="tbxQuantityPerUnit" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "QuantityPerUnit") %>' /></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="UnitPrice" SortExpression="UnitPrice">
					<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "UnitPrice") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="tbxUnitPrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "UnitPrice") %>' /></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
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
