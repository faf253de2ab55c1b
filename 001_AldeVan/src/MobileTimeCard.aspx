<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileTimeCard" %>
<mobile:Form id="Form1" runat="server" Title="Home">
	<mobile:Label id="Label1" runat="server" Text="Home" />
	<mobile:Image id="Image1" runat="server" AlternateText="" BreakAfter="False" />
	<mobile:Link id="Link1" runat="server" Text="Time entries" NavigateUrl="MobileMenuCard.aspx" />
	<mobile:Image id="Image2" runat="server" AlternateText="" BreakAfter="False" />
	<mobile:Link id="Link2" runat="server" Text="Expense log" NavigateUrl="frm_MobileMenu.aspx" />
	<mobile:Image id="Image3" runat="server" AlternateText="" BreakAfter="False" />
	<mobile:Link id="Link3" runat="server" Text="Log out" NavigateUrl="inc_MobileEmpLogout.aspx" />
	<mobile:Label id="Label2" runat="server" Text="" />
	<mobile:Label id="Label3" runat="server" Text="" />
	<mobile:Label id="Label4" runat="server" Text="" />
</mobile:Form>
