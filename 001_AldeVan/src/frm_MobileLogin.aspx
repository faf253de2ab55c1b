<%@ Page AutoEventWireup="false" Inherits="AldeVan.Frm_MobileLogin" %>
<mobile:Form id="Form1" runat="server" Title="Log in">
	<mobile:Label id="Label1" runat="server" Text="Mobile time and expenses: log in" />
	<mobile:Label id="Label2" runat="server" Text="User ID" />
	<mobile:TextBox id="Txt_Userid" runat="server" />
	<mobile:Label id="Label3" runat="server" Text="Password" />
	<mobile:TextBox id="Txt_Passcode" runat="server" Password="True" />
	<mobile:Command id="bn_login" runat="server" Text="Log in" />
	<mobile:Label id="lblStatus" runat="server" Text="" />
</mobile:Form>
<mobile:Form id="Form2" runat="server" Title="Log in">
	<mobile:Label id="lbl_Incorrect" runat="server" Text="Incorrect user ID or password." />
	<mobile:Label id="lblStatus1" runat="server" Text="" />
	<mobile:Link id="Link1" runat="server" Text="Try again" NavigateUrl="#Form1" />
</mobile:Form>
