<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileMenuCard" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label4" runat="server" Text="Time entries" />
	<mobile:Link id="Link7" runat="server" Text="Add a time entry" NavigateUrl="MobileInsertCard.aspx" />
	<mobile:Link id="Link5" runat="server" Text="Add a time entry for a date you type" NavigateUrl="MobileInsertCard.aspx?Form2=True" />
	<mobile:Link id="Link2" runat="server" Text="View time entries" NavigateUrl="MobileViewCard.aspx" />
	<mobile:Link id="Link3" runat="server" Text="Edit a time entry" NavigateUrl="MobileDeleteCard0_1.aspx?menu=Edit" />
	<mobile:Link id="Link4" runat="server" Text="Delete a time entry" NavigateUrl="MobileDeleteCard0_1.aspx?menu=Delete" />
	<mobile:Link id="Link8" runat="server" Text="Home" NavigateUrl="MobileTimeCard.aspx" />
</mobile:Form>
