<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileUpdate" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Home" NavigateUrl="MobileTimeCard.aspx" />
</mobile:Form>
