<%@ Page AutoEventWireup="false" Inherits="AldeVan.MobileInsertCard1_1" %>
<mobile:Form id="Form1" runat="server" Action="MobileInsertCard2.aspx">
	<mobile:Label id="Label3" runat="server" Text="Add a time entry" />
	<mobile:Label id="Label1" runat="server" Text="Project ID:" />
	<mobile:TextBox id="Txt_Prj" runat="server" />
	<mobile:Command id="ok" runat="server" Text="Next" />
	<mobile:Link id="Link1" runat="server" Text="Find a project by its first letters" NavigateUrl="MobileInsertCard1_2.aspx" />
	<mobile:Label id="lblStatus" runat="server" Text="" Visible="False" />
	<mobile:Link id="lnkback" runat="server" Text="Back to the project list" NavigateUrl="MobileInsertCard1.aspx" Visible="False" />
</mobile:Form>
