<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileEdit1.aspx">
	<mobile:Label id="Label2" runat="server" Text="Edit an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Date (mm/dd/yyyy):" />
	<mobile:TextBox id="Txt_date" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
</mobile:Form>
