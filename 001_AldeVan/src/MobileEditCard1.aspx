<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard1" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard2.aspx">
	<mobile:Label id="Label1" runat="server" Text="Edit a time entry: project ID" />
	<mobile:TextBox id="Proj_Txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Find a project by its first letters" NavigateUrl="MobileEditCard1_2.aspx" />
	<mobile:Label id="Label2" runat="server" Text="" Visible="False" />
	<mobile:Link id="Link2" runat="server" Text="Type the date again" NavigateUrl="MobileEditCard.aspx" Visible="False" />
</mobile:Form>
