<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileViewCard" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="Label1" runat="server" Text="View time entries: choose the first letter of the activity ID" />
	<mobile:Command id="A" runat="server" Text="A" BreakAfter="False" />
	<mobile:Command id="B" runat="server" Text="B" BreakAfter="False" />
	<mobile:Command id="C" runat="server" Text="C" BreakAfter="False" />
	<mobile:Command id="D" runat="server" Text="D" BreakAfter="False" />
	<mobile:Command id="E" runat="server" Text="E" BreakAfter="False" />
	<mobile:Command id="F" runat="server" Text="F" BreakAfter="False" />
	<mobile:Command id="G" runat="server" Text="G" BreakAfter="False" />
	<mobile:Command id="H" runat="server" Text="H" BreakAfter="False" />
	<mobile:Command id="I" runat="server" Text="I" BreakAfter="False" />
	<mobile:Command id="J" runat="server" Text="J" BreakAfter="False" />
	<mobile:Command id="K" runat="server" Text="K" BreakAfter="False" />
	<mobile:Command id="L" runat="server" Text="L" BreakAfter="False" />
	<mobile:Command id="M" runat="server" Text="M" BreakAfter="False" />
	<mobile:Command id="N" runat="server" Text="N" BreakAfter="False" />
	<mobile:Command id="O" runat="server" Text="O" BreakAfter="False" />
	<mobile:Command id="P" runat="server" Text="P" BreakAfter="False" />
	<mobile:Command id="Q" runat="server" Text="Q" BreakAfter="False" />
	<mobile:Command id="R" runat="server" Text="R" BreakAfter="False" />
	<mobile:Command id="S" runat="server" Text="S" BreakAfter="False" />
	<mobile:Command id="T" runat="server" Text="T" BreakAfter="False" />
	<mobile:Command id="U" runat="server" Text="U" BreakAfter="False" />
	<mobile:Command id="V" runat="server" Text="V" BreakAfter="False" />
	<mobile:Command id="W" runat="server" Text="W" BreakAfter="False" />
	<mobile:Command id="X" runat="server" Text="X" BreakAfter="False" />
	<mobile:Command id="Y" runat="server" Text="Y" BreakAfter="False" />
	<mobile:Command id="Z" runat="server" Text="Z" />
	<mobile:Link id="Link1" runat="server" Text="Back to the time entry menu" NavigateUrl="MobileMenuCard.aspx" />
</mobile:Form>
<mobile:Form id="frm_view1" runat="server">
	<mobile:ObjectList id="olstTimeEntry" runat="server" LabelField="ProjectName" AutoGenerateFields="False">
		<Command Name="Menu" Text="Back to the time entry menu" />
	</mobile:ObjectList>
	<mobile:Label id="Label2" runat="server" Text="" Visible="False" />
	<mobile:Link id="Link2" runat="server" Text="Choose another letter" NavigateUrl="#Form1" Visible="False" />
</mobile:Form>
