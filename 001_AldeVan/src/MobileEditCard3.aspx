<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard3" %>
<mobile:Form id="Form1" runat="server" Action="MobileEditCard4.aspx">
	<mobile:Label id="Label1" runat="server" Text="Edit a time entry: billable hours" />
	<mobile:TextBox id="bhrs_Txt" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Choose another activity" NavigateUrl="MobileEditCard2_1.aspx" />
	<mobile:Label id="lbl_msg" runat="server" Text="" />
</mobile:Form>
