<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert2_1" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileInsert0.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Expense ID:" />
	<mobile:TextBox id="Txt_Exp" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Find an expense by the start of its ID" NavigateUrl="frm_MobileInsert2_2.aspx" />
</mobile:Form>
