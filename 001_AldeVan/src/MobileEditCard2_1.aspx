<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard2_1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label2" runat="server" Text="Edit a time entry: choose an activity" />
	<mobile:List id="Act_list" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Find an activity by its first letters" NavigateUrl="MobileEditCard2_2.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Type the activity ID" NavigateUrl="MobileEditCard2.aspx" />
</mobile:Form>
