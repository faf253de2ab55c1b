<%@ Page AutoEventWireup="false" Inherits="AldeVan.frm_MobileInsert6" %>
<mobile:Form id="Form1" runat="server">
	<mobile:Label id="lbl_msg" runat="server" Text="" />
	<mobile:Label id="Label2" runat="server" Text="Pick a flag to set or reset it (Billable, Approved, Reimbursable), then save." />
	<mobile:List id="List1" runat="server"><Item Text="Set EL = Billable" Value="0" /></mobile:List>
	<mobile:List id="List2" runat="server"><Item Text="Set EL = Approved" Value="0" /></mobile:List>
	<mobile:List id="List3" runat="server"><Item Text="Set EL = Reimbursable" Value="0" /></mobile:List>
	<mobile:Link id="Link1" runat="server" Text="Save the expense entry" NavigateUrl="MEntrySucc.aspx" />
	<mobile:Command id="Command1" runat="server" Text="Save" Visible="False" />
	<mobile:Link runat="server" Text="Enter the markup again" NavigateUrl="MobileInsertCard5.aspx" />
</mobile:Form>
