<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.DBFileBrowserContentProvider.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server" enctype="multipart/form-data">
		<rad:RadEditor ID="RadEditor1" runat="server" FileBrowserViewPaths="/Root/" FileBrowserUploadPaths="/Root/"
			FileBrowserDeletePaths="/Root/" FileBrowserSearchPatterns="*.gif,*.jpg,*.jpeg,*.png" />
	</form>
</body>
</html>
