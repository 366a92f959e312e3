<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.SaveInDatabase.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:DataGrid ID="NewsGrid" runat="server" AutoGenerateColumns="false">
			<Columns>
				<asp:BoundColumn DataField="NewsID" HeaderText="ID" />
				<asp:BoundColumn DataField="NewsDate" HeaderText="Date" />
				<asp:BoundColumn DataField="NewsText" HeaderText="News" />
				<asp:ButtonColumn CommandName="Edit" Text="Edit" />
				<asp:ButtonColumn CommandName="Delete" Text="Delete" />
			</Columns>
		</asp:DataGrid>
		<input id="EditedNews" type="hidden" runat="server" />
		<rad:RadEditor ID="NewsEditor" runat="server" />
	</form>
</body>
</html>
