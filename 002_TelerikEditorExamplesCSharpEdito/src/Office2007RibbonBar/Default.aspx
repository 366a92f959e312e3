<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.Office2007RibbonBar.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="editor1" runat="server" Html="An editor with its tools grouped as a ribbon bar." />
	</form>
</body>
</html>
