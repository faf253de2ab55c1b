<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit2" %>
<mobile:Form id="Form1" runat="server" Action="MobileEdit0.aspx">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label1" runat="server" Text="Expense ID:" />
	<mobile:TextBox id="Exp_Txt" runat="server" />
	<mobile:TextBox id="Act_Txt" runat="server" Visible="False" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Pick an expense" NavigateUrl="frm_MobileEdit2_1.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Enter the project again" NavigateUrl="frm_MobileEdit1.aspx" Visible="False" />
</mobile:Form>
