<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard4" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard5.2.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Hours actually worked" />
	<mobile:Label id="Label2" runat="server" Text="Actual hours:" />
	<mobile:TextBox id="ahrs" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Type the billable hours again" NavigateUrl="MobileInsertCard3.aspx" />
</mobile:Form>
