<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileSearch" %>
<mobile:Form id="frmSrcField" runat="server">
	<mobile:Label runat="server" Text="Search expense entries by:" />
	<mobile:SelectionList id="cmbSelectField" runat="server" SelectType="DropDown">
		<Item Text="Project ID" Value="ProjectID" />
		<Item Text="Expense ID" Value="ExpID" />
		<Item Text="Date" Value="ELDate" />
	</mobile:SelectionList>
	<mobile:Command id="cmdGo" runat="server" Text="Next" />
</mobile:Form>
<mobile:Form id="frmSrcFor" runat="server">
	<mobile:Label id="lblSearchMsg" runat="server" Text="Search for (several values separated by commas):" />
	<mobile:Label id="lblField" runat="server" Text="" />
	<mobile:TextBox id="txtSearchFor" runat="server" />
	<mobile:Label id="lblExample" runat="server" Text="" />
	<mobile:Command id="cmdSearch" runat="server" Text="Search" />
</mobile:Form>
<mobile:Form id="frmSrcDisplay" runat="server">
	<mobile:Label id="lblMsg" runat="server" Text="" />
	<mobile:ObjectList id="oListDisplay" runat="server" AutoGenerateFields="False">
		<Command Name="Menu" Text="Expense menu" />
	</mobile:ObjectList>
</mobile:Form>
