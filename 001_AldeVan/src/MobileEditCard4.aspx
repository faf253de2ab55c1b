<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard4" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard5.aspx">
	<mobile:Label id="Label1" runat="server" Text="Edit a time entry: actual hours" />
	<mobile:TextBox id="ahrs_txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Type the billable hours again" NavigateUrl="MobileEditCard3.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
</mobile:Form>
