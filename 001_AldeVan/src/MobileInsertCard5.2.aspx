<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard5" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard6.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Description:" />
	<mobile:TextBox id="Txt_Descp" runat="server" />
	<mobile:Command id="Command2" runat="server" Text="Next" />
	<mobile:Link id="Link2" runat="server" Text="Cancel: back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Type the actual hours again" NavigateUrl="MobileInsertCard4.aspx" Visible="False" />
</mobile:Form>
