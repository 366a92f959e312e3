<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.ImageMap.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Select an image to draw an image map on it." />
	</form>
</body>
</html>
