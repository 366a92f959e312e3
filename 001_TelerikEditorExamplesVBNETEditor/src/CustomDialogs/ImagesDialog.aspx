<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.CustomDialogs.ImagesDialog" %>
<html>
<head>
	<title>Image library</title>
	<script type="text/javascript">
		function pick(url) {
			window.opener.insertImage(url);
			window.close();
			return false;
		}
	</script>
</head>
<body>
	<form id="Form1" runat="server" enctype="multipart/form-data">
		<table>
			<tr id="htmlRowMessage" runat="server">
				<td><asp:Literal ID="ltMessage" runat="server" /></td>
			</tr>
			<tr>
				<td>
					<asp:TextBox ID="txtSearchCriteria" runat="server" />
					<asp:Button ID="btnSearch" runat="server" Text="Search" />
					<input id="htmlIFImage" type="file" runat="server" />
					<asp:Button ID="btnUpload" runat="server" Text="Upload" />
				</td>
			</tr>
		</table>
		<asp:DataGrid ID="gridCurrentImages" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="5" AllowSorting="true">
			<PagerStyle Mode="NumericPages" />
			<Columns>
				<asp:TemplateColumn>
					<ItemTemplate>
						<a id="htmlAnchorImageSelector" runat="server" href="ImageHandler.ashx?image={0}" onclick="return pick(this.href);"><img id="htmlImgThumbnail" runat="server" src="ImageHandler.ashx?thumbnail={0}" alt="{0}" /></a>
						<asp:LinkButton ID="lbDelete" runat="server" CommandName="Delete" Text="Delete" />
					</ItemTemplate>
				</asp:TemplateColumn>
				<asp:BoundColumn DataField="FileName" HeaderText="File name" SortExpression="FileName" />
				<asp:BoundColumn DataField="TimeAdded" HeaderText="Added" SortExpression="TimeAdded" />
				<asp:BoundColumn DataField="TimeLastModified" HeaderText="Modified" SortExpression="TimeLastModified" />
			</Columns>
		</asp:DataGrid>
	</form>
</body>
</html>
