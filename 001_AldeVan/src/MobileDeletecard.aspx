<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileDeletecard" %>
<mobile:Form id="Form2" runat="server">
	<mobile:ObjectList id="olstTimeEntry" runat="server" LabelField="MyText" AutoGenerateFields="False">
		<Command Name="Edit" Text="Edit" />
		<Command Name="Delete" Text="Delete" />
	</mobile:ObjectList>
	<mobile:Label id="Label3" runat="server" Text="" />
	<mobile:Link id="Link3" runat="server" Text="Type the date again" NavigateUrl="MobileDeleteCard0_1.aspx" Visible="False" />
</mobile:Form>
<mobile:Form id="frm_del" runat="server">
	<mobile:Label id="Label4" runat="server" Text="" />
	<mobile:Link id="Link2" runat="server" Text="Edit or delete another time entry" NavigateUrl="MobileDeleteCard0_1.aspx" />
	<mobile:Link id="Link1" runat="server" Text="Back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
</mobile:Form>
