<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileEditCard6" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label runat="server" Text="Edit a time entry: tap a flag to set or reset it (Billable, OT = overtime, XT = extra work, Approved)" />
	<mobile:List id="List1" runat="server"><Item Text="Set TE = Billable" Value="0" /></mobile:List>
	<mobile:List id="List2" runat="server"><Item Text="Set TE = OT" Value="0" /></mobile:List>
	<mobile:List id="List3" runat="server"><Item Text="Set TE = XT" Value="0" /></mobile:List>
	<mobile:List id="List4" runat="server"><Item Text="Set TE = Approved" Value="0" /></mobile:List>
	<mobile:Link id="Link1" runat="server" Text="Save the changes" NavigateUrl="MobileEditCard7.aspx" />
	<mobile:Command id="Command1" runat="server" Text="Save" Visible="False" />
</mobile:Form>
