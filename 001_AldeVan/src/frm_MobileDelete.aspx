<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileDelete" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileDelete1.aspx" Method="Get">
	<mobile:Label id="Label1" runat="server" Text="Find an expense entry to edit or delete" />
	<mobile:Label id="Label6" runat="server" Text="Expense ID or description:" />
	<mobile:TextBox id="Exp_text" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Find" />
</mobile:Form>
