<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert0" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileInsert3.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label3" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label2" runat="server" Text="Description:" />
	<mobile:TextBox id="txt_des" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:List id="Exp_List" runat="server" Visible="False" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Pick the expense again" NavigateUrl="frm_MobileInsert2.aspx" />
</mobile:Form>
