<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard5" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard6.aspx">
	<mobile:Label id="Label1" runat="server" Text="Edit a time entry: description" />
	<mobile:TextBox id="TeDes_txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Type the actual hours again" NavigateUrl="MobileEditCard4.aspx" Visible="False" />
</mobile:Form>
