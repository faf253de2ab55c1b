<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileView" %>
<mobile:Form id="Form2" runat="server">
	<mobile:Label id="Label1" runat="server" Text="View expense entries whose expense ID starts with:" />
	<mobile:Command id="A" runat="server" Text="A" />
	<mobile:Command id="B" runat="server" Text="B" />
	<mobile:Command id="C" runat="server" Text="C" />
	<mobile:Command id="D" runat="server" Text="D" />
	<mobile:Command id="E" runat="server" Text="E" />
	<mobile:Command id="F" runat="server" Text="F" />
	<mobile:Command id="G" runat="server" Text="G" />
	<mobile:Command id="H" runat="server" Text="H" />
	<mobile:Command id="I" runat="server" Text="I" />
	<mobile:Command id="J" runat="server" Text="J" />
	<mobile:Command id="K" runat="server" Text="K" />
	<mobile:Command id="L" runat="server" Text="L" />
	<mobile:Command id="M" runat="server" Text="M" />
	<mobile:Command id="N" runat="server" Text="N" />
	<mobile:Command id="O" runat="server" Text="O" />
	<mobile:Command id="P" runat="server" Text="P" />
	<mobile:Command id="Q" runat="server" Text="Q" />
	<mobile:Command id="R" runat="server" Text="R" />
	<mobile:Command id="S" runat="server" Text="S" />
	<mobile:Command id="T" runat="server" Text="T" />
	<mobile:Command id="U" runat="server" Text="U" />
	<mobile:Command id="V" runat="server" Text="V" />
	<mobile:Command id="W" runat="server" Text="W" />
	<mobile:Command id="X" runat="server" Text="X" />
	<mobile:Command id="Y" runat="server" Text="Y" />
	<mobile:Command id="Z" runat="server" Text="Z" />
	<mobile:Link id="Link1" runat="server" Text="Expense menu" NavigateUrl="frm_MobileMenu.aspx" />
</mobile:Form>
<mobile:Form id="frm_view1" runat="server">
	<mobile:Label id="Label2" runat="server" Text="" />
	<mobile:ObjectList id="olstTimeEntry" runat="server" AutoGenerateFields="False">
		<Command Name="Menu" Text="Expense menu" />
	</mobile:ObjectList>
	<mobile:Link id="Link2" runat="server" Text="Pick another letter" NavigateUrl="#Form2" Visible="False" />
</mobile:Form>
