<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard7" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Edit or delete another time entry" NavigateUrl="MobileDeleteCard0_1.aspx?menu=Edit" />
	<mobile:Link id="Link2" runat="server" Text="Back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
</mobile:Form>
