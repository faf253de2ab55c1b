<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard7" %>
<mobile:Form id="Form1" runat="server" Action="MobileTimeCard.aspx">
	<mobile:Label id="lbl_insert" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Add another time entry" NavigateUrl="MobileInsertCard.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
	<mobile:Command id="Command2" runat="server" Text="Home" />
</mobile:Form>
