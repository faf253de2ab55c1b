<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileLogoutCard" %>
<mobile:Form id="Form1" runat="server" Title="Log out">
	<mobile:Label id="Label1" runat="server" Text="Log out" />
	<mobile:Label id="Label2" runat="server" Text="You are logged out." />
	<mobile:Label id="Label3" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Log in again" NavigateUrl="Default.aspx" />
</mobile:Form>
