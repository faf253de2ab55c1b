<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit3" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileEdit4.aspx">
	<mobile:Label id="Label2" runat="server" Text="Units:" />
	<mobile:TextBox id="unit" runat="server" Numeric="True" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
</mobile:Form>
