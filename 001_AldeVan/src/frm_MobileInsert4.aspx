<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert4" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard5.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label3" runat="server" Text="Add an expense entry" />
	<mobile:Label id="Label1" runat="server" Text="Cost per unit:" />
	<mobile:TextBox id="cost" runat="server" Numeric="True" />
	<mobile:Label id="Label2" runat="server" Text="(a number, no commas)" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Enter the description and units again" NavigateUrl="frm_MobileInsert0.aspx" />
</mobile:Form>
