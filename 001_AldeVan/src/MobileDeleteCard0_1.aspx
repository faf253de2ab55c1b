<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileDeleteCard0_1" %>
<mobile:Form id="Form2" runat="server" Action="MobileDeletecard.aspx" Method="Get">
	<mobile:Label id="Label1" runat="server" Text="Edit or delete a time entry" />
	<mobile:Label id="Label6" runat="server" Text="The entries of the date you type are listed." />
	<mobile:Label id="Label2" runat="server" Text="Date (m/d/yyyy):" />
	<mobile:TextBox id="Txt_date" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Show entries" />
</mobile:Form>
