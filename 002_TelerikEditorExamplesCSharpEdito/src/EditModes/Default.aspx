<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.EditModes.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:RadioButtonList ID="RadioButtonListEditMode" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
			<asp:ListItem Value="Editable" Text="Editable" Selected="True" />
			<asp:ListItem Value="NonEditable" Text="Not editable" />
			<asp:ListItem Value="NoPermission" Text="No permission" />
		</asp:RadioButtonList>
		<rad:RadEditor ID="RadEditor1" runat="server" Html="&lt;b&gt;Who may edit this content?&lt;/b&gt;" />
	</form>
</body>
</html>
