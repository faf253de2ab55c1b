<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit1_1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label2" runat="server" Text="Pick a project:" />
	<mobile:List id="Prj_list" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Find a project by the start of its ID" NavigateUrl="frm_MobileEdit1_2.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Back" NavigateUrl="frm_MobileEdit1.aspx" />
</mobile:Form>
