<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.SpellcheckerTypes.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:CheckBox ID="LanguageCheckBox" runat="server" AutoPostBack="true" Text="Multi-language spell checking" />
		<asp:CheckBox ID="AjaxCheckBox" runat="server" AutoPostBack="true" Text="AJAX spell checking" />
		<rad:RadEditor ID="RadEditor1" runat="server" ToolsFile="SpellDialog.xml" Html="Chek the speling of this text." />
	</form>
</body>
</html>
