<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.EditTemplate.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:DataGrid ID="MyDataGrid" runat="server" AutoGenerateColumns="false" OnEditCommand="MyDataGrid_EditCommand"
			OnUpdateCommand="MyDataGrid_UpdateCommand" OnCancelCommand="MyDataGrid_CancelCommand" OnDeleteCommand="MyDataGrid_DeleteCommand">
			<Columns>
				<asp:TemplateColumn HeaderText="News">
					<ItemTemplate>
						<asp:Label ID="IdLabel" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "NewsID") %>' />
						<%# DataBinder.Eval(Container.DataItem, "NewsDate") %>
						<%# DataBinder.Eval(Container.DataItem, "NewsText") %>
					</ItemTemplate>
					<EditItemTemplate>
						<asp:Label ID="IdLabel" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "NewsID") %>' />
						<rad:RadEditor ID="RadEditor1" runat="server" Html='<%# DataBinder.Eval(Container.DataItem, "NewsText") %>' />
					</EditItemTemplate>
				</asp:TemplateColumn>
				<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
				<asp:ButtonColumn CommandName="Delete" Text="Delete" />
			</Columns>
		</asp:DataGrid>
	</form>
</body>
</html>
