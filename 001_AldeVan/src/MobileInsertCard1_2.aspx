<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard1_2" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry: find a project" />
	<mobile:Label id="Label1" runat="server" Text="First letters of the project ID:" />
	<mobile:TextBox id="Txt_Find" runat="server" />
	<mobile:Command id="Command1" runat="server" Text="Find" />
</mobile:Form>
<mobile:Form id="Form2" runat="server">
	<mobile:Label id="Label2" runat="server" Text="Add a time entry: choose a project" />
	<mobile:Label id="lbl_avail" runat="server" Text="" />
	<mobile:List id="Find_List" runat="server" />
	<mobile:Link id="Link1" runat="server" Text="Search again" NavigateUrl="#Form1" />
</mobile:Form>
