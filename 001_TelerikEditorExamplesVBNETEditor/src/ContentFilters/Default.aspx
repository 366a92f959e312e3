<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.ContentFilters.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:CheckBox ID="cbStripAbsoluteAnchorPaths" runat="server" Text="Strip absolute anchor paths" />
		<asp:TextBox ID="txtAnchorPathToStrip" runat="server" /><br />
		<asp:CheckBox ID="cbStripAbsoluteImagesPaths" runat="server" Text="Strip absolute image paths" />
		<asp:TextBox ID="txtImagesPathToStrip" runat="server" /><br />
		<asp:CheckBox ID="cbEnableHtmlIndentation" runat="server" Text="Enable HTML indentation" /><br />
		<asp:CheckBox ID="cbConvertTagToLower" runat="server" Text="Convert tags to lower case" /><br />
		<asp:CheckBox ID="cbConvertFontToSpan" runat="server" Text="Convert FONT to SPAN" /><br />
		<asp:CheckBox ID="cbConvertToXhtml" runat="server" Text="Convert to XHTML" /><br />
		<asp:CheckBox ID="cbAllowScripts" runat="server" Text="Allow scripts" /><br />
		<asp:Button ID="btnApply" runat="server" Text="Apply" />
		<rad:RadEditor ID="RadEditor1" runat="server" />
	</form>
</body>
</html>
