<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.Default.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:RadioButtonList ID="RadioButtonListToolsFile" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
			<asp:ListItem Value="FullSet" Text="Full set of tools" />
			<asp:ListItem Value="Default" Text="Default tools" Selected="True" />
			<asp:ListItem Value="BasicTools" Text="Basic tools" />
		</asp:RadioButtonList>
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Choose the set of tools the editor shows." />
	</form>
</body>
</html>
