<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit0" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileEdit3.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label2" runat="server" Text="Description:" />
	<mobile:TextBox id="txt_des" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Enter the expense again" NavigateUrl="frm_MobileEdit2.aspx" />
</mobile:Form>
