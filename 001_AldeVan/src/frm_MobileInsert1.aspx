<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label1" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label2" runat="server" Text="Pick a project:" />
	<mobile:List id="Prj_list" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Type a project ID" NavigateUrl="frm_MobileInsert1_1.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Enter the date again" NavigateUrl="frm_MobileInsert.aspx?Form2=True" Visible="False" />
</mobile:Form>
