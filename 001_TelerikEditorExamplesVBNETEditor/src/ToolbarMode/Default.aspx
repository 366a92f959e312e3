<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.ToolbarMode.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:DropDownList ID="ChooseToolbarMode" runat="server" AutoPostBack="true">
			<asp:ListItem Value="Default" />
			<asp:ListItem Value="ShowOnFocus" Selected="True" />
			<asp:ListItem Value="Floating" />
		</asp:DropDownList>
		<rad:RadEditor ID="RadEditor1" runat="server" Html="First editor" />
		<rad:RadEditor ID="RadEditor2" runat="server" Html="Second editor" />
		<rad:RadEditor ID="RadEditor3" runat="server" Html="Third editor" />
	</form>
</body>
</html>
