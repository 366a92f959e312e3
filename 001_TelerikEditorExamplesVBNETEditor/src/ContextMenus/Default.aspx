<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.ContextMenus.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Edit this content and press Submit." />
	</form>
</body>
</html>
