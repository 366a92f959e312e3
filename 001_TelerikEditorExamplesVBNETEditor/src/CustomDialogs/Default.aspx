<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.CustomDialogs.DefaultVB" %>
<html>
<head>
	<script type="text/javascript">
		// called by ImagesDialog.aspx with the picked image's URL
		function insertImage(url) {
			document.getElementById("RadEditor1").value += '<img src="' + url + '" alt="" />';
		}
	</script>
</head>
<body>
	<form id="Form1" runat="server">
		<input type="button" value="Image library" onclick="window.open('ImagesDialog.aspx', 'ImagesDialog', 'width=640,height=520');" />
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Open the image library to insert an image." />
	</form>
</body>
</html>
