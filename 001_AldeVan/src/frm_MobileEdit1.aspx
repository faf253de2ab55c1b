<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit1" %>
<mobile:Form id="Form1" runat="server" Action="frm_MobileEdit2.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label1" runat="server" Text="Project ID:" />
	<mobile:TextBox id="Proj_Txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Pick a project" NavigateUrl="frm_MobileEdit1_1.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Enter the date again" NavigateUrl="frm_MobileEdit.aspx" Visible="False" />
</mobile:Form>
