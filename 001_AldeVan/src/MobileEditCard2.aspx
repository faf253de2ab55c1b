<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard2" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard3.aspx">
	<mobile:Label id="Label1" runat="server" Text="Edit a time entry: activity ID" />
	<mobile:TextBox id="Act_Txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Choose an activity from the list" NavigateUrl="MobileEditCard2_1.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link2" runat="server" Text="Type the project ID again" NavigateUrl="MobileEditCard1.aspx" Visible="False" />
</mobile:Form>
