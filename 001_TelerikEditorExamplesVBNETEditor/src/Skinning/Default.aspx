<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.Skinning.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:RadioButtonList ID="RadioButtonList1" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" />
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Choose a skin for the editor." />
	</form>
</body>
</html>
