<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileEdit6" %>
<mobile:Form id="Form1" runat="server">
	<mobile:List id="List1" runat="server"><Item Text="Set EL = Billable" Value="0" /></mobile:List>
	<mobile:List id="List2" runat="server"><Item Text="Set EL = Posted" Value="0" /></mobile:List>
	<mobile:List id="List3" runat="server"><Item Text="Set EL = Paid" Value="0" /></mobile:List>
	<mobile:Label runat="server" Text="Pick a flag to set or reset it, then save." />
	<mobile:Link id="Link1" runat="server" Text="Save the changes" NavigateUrl="MobileUpdate.aspx" />
	<mobile:Command id="Command1" runat="server" Text="Save" Visible="False" />
</mobile:Form>
