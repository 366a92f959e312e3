<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.RTLSupport.DefaultCS" %>
<html dir="rtl">
<body>
	<form id="Form1" runat="server">
		<rad:RadEditor ID="RadEditor1" runat="server" Html="The editor supports right-to-left text." />
	</form>
</body>
</html>
