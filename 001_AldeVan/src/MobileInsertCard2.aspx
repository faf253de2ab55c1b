<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard2" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label2" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Choose an activity:" />
	<mobile:List id="Act_List" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Type an activity ID" NavigateUrl="MobileInsertCard2_1.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link2" runat="server" Text="Type the project ID again" NavigateUrl="frm_MobileInsert_1.aspx" Visible="False" />
</mobile:Form>
