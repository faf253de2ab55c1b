<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard3" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard4.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Hours to bill" />
	<mobile:Label id="Label2" runat="server" Text="Billable hours:" />
	<mobile:TextBox id="bhrs" runat="server" />
	<mobile:Command id="Command2" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Choose another activity" NavigateUrl="MobileInsertCard2.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link2" runat="server" Text="Type the activity ID" NavigateUrl="MobileInsertCard2_1.aspx" Visible="False" />
</mobile:Form>
