<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.FileManagers.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Insert images, documents and media with the file managers." />
	</form>
</body>
</html>
