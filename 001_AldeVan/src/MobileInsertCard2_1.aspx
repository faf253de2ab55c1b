<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard2_1" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard3.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Activity ID:" />
	<mobile:TextBox id="Txt_Act" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Find an activity by its first letters" NavigateUrl="MobileInsertCard2_2.aspx" />
</mobile:Form>
