<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileMenu" %>
<mobile:Form id="form1" runat="server">
	<mobile:Label id="Label4" runat="server" Text="Expense log" />
	<mobile:Link id="Link7" runat="server" Text="Add an expense entry" NavigateUrl="frm_MobileInsert.aspx" />
	<mobile:Link id="Link3" runat="server" Text="Edit an expense entry" NavigateUrl="frm_MobileDelete.aspx" />
	<mobile:Link id="Link5" runat="server" Text="Search expense entries" NavigateUrl="frm_MobileSearch.aspx" />
	<mobile:Link id="Link2" runat="server" Text="View expense entries" NavigateUrl="frm_MobileView.aspx" />
	<mobile:Link id="Link4" runat="server" Text="Delete an expense entry" NavigateUrl="frm_MobileDelete.aspx" />
	<mobile:Link id="Link6" runat="server" Text="Home" NavigateUrl="MobileTimeCard.aspx" />
</mobile:Form>
