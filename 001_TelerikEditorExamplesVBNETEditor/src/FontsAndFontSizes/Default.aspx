<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.FontsAndFontSizes.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Pick a font and a size for your text." />
	</form>
</body>
</html>
