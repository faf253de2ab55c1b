<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label3" runat="server" Text="Date of the expense:" />
	<mobile:Link id="Link1" runat="server" />
	<mobile:Link id="Link2" runat="server" />
	<mobile:Link id="Link3" runat="server" />
	<mobile:Link id="Link4" runat="server" Text="Other date" NavigateUrl="frm_MobileInsert.aspx?Form2=True" />
</mobile:Form>
<mobile:Form id="Form2" runat="server" Action="frm_MobileInsert1.aspx">
	<mobile:Label id="Label2" runat="server" Text="Date of the expense (mm/dd/yyyy):" />
	<mobile:TextBox id="Idate" runat="server" />
	<mobile:Command id="Command2" runat="server" Text="Next" />
	<mobile:Link id="Link5" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
</mobile:Form>
