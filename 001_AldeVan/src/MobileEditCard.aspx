<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard1.aspx">
	<mobile:Label id="Label2" runat="server" Text="Edit a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Date (m/d/yyyy):" />
	<mobile:TextBox id="Txt_date" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
</mobile:Form>
