<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert3" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileInsert4.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Units:" />
	<mobile:TextBox id="unit" runat="server" Numeric="True" />
	<mobile:Label id="Label2" runat="server" Text="(a number, no commas)" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
</mobile:Form>
