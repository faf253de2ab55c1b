<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Choose the date:" />
	<mobile:Link id="Link1" runat="server" />
	<mobile:Link id="Link2" runat="server" />
	<mobile:Link id="Link3" runat="server" />
	<mobile:Link id="Link4" runat="server" Text="Another date" NavigateUrl="MobileInsertCard.aspx?Form2=True" />
</mobile:Form>
<mobile:Form id="Form2" runat="server" Action="MobileInsertCard1.aspx">
	<mobile:Label id="Label4" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label2" runat="server" Text="Date (m/d/yyyy):" />
	<mobile:TextBox id="Idate" runat="server" />
	<mobile:Command id="Command2" runat="server" Text="Next" />
	<mobile:Link id="Link5" runat="server" Text="Back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
</mobile:Form>
