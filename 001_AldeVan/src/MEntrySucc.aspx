<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsertSucc" %>
<mobile:Form id="Form2" runat="server">
	<mobile:Label id="Label3" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Add another expense entry" NavigateUrl="frm_MobileInsert.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
	<mobile:Link id="Link4" runat="server" Text="Home" NavigateUrl="MobileTimeCard.aspx" />
</mobile:Form>
