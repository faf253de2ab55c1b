<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit2_1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label2" runat="server" Text="Pick an expense:" />
	<mobile:List id="Exp_list" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Find an expense by the start of its ID" NavigateUrl="frm_MobileEdit2_2.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Back" NavigateUrl="frm_MobileEdit2.aspx" />
</mobile:Form>
