<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert2" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label2" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Pick an expense:" />
	<mobile:List id="Exp_List" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Type an expense ID" NavigateUrl="frm_MobileInsert2_1.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Pick the project again" NavigateUrl="frm_MobileInsert1.aspx" Visible="False" />
</mobile:Form>
