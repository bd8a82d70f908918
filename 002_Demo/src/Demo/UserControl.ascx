<%@ Control AutoEventWireup="false" Inherits="Demo.UserControl" %>
<asp:CheckBoxList id="CheckBoxList1" runat="server">
	<asp:ListItem>Bold</asp:ListItem>
	<asp:ListItem>Italic</asp:ListItem>
	<asp:ListItem>Underline</asp:ListItem>
	<asp:ListItem>Strikeout</asp:ListItem>
</asp:CheckBoxList>
<solroRio:CallbackPanel id="CallbackPanel1" runat="server">
	<asp:Label id="lblStatus" runat="server">The quick brown fox jumps over the lazy dog.</asp:Label>
</solroRio:CallbackPanel>
