<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.ServersideAPI.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="This editor is set up from the page's code." />
	</form>
</body>
</html>
