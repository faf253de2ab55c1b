<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit4" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileEdit6.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label1" runat="server" Text="Units taken." />
	<mobile:Label id="Label2" runat="server" Text="Cost per unit of this entry:" />
	<mobile:TextBox id="cost" runat="server" Numeric="True" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Enter the expense, description and units again" NavigateUrl="frm_MobileEdit2.aspx" Visible="False" />
</mobile:Form>
