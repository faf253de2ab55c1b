<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileDelete1" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="Pick an entry, then Edit or Delete:" />
	<mobile:ObjectList id="OlstExpenseEntry" runat="server" AutoGenerateFields="False">
		<Command Name="Edit" Text="Edit" />
		<Command Name="Delete" Text="Delete" />
	</mobile:ObjectList>
	<mobile:Link id="Link1" runat="server" Text="Search again" NavigateUrl="frm_MobileDelete.aspx" Visible="False" />
</mobile:Form>
<mobile:Form id="frm_del" runat="server">
	<mobile:Label id="Label2" runat="server" Text="" />
	<mobile:Link id="Link3" runat="server" Text="Find another entry" NavigateUrl="frm_MobileDelete.aspx" />
	<mobile:Link id="Link2" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
</mobile:Form>
