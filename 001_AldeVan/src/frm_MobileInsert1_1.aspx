<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert1_1" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileInsert2.aspx">
	<mobile:Label id="Label2" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Project ID:" />
	<mobile:TextBox id="Txt_Prj" runat="server" />
	<mobile:Command id="ok" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Find a project by the start of its ID" NavigateUrl="frm_MobileInsert1_2.aspx" />
</mobile:Form>
