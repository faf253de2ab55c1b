<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label2" runat="server" Text="Choose a project:" />
	<mobile:List id="Prj_list" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Type a project ID" NavigateUrl="frm_MobileInsert_1.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link2" runat="server" Text="Type the date again" NavigateUrl="MobileInsertCard.aspx?Form2=True" Visible="False" />
</mobile:Form>
