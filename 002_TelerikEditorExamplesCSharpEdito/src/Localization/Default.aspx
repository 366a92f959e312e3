<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesCSharp.Editor.Examples.Localization.DefaultCS" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:RadioButtonList ID="RadioButtonListLanguage" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
			<asp:ListItem Value="en-US" Selected="True" />
			<asp:ListItem Value="de-DE" />
			<asp:ListItem Value="fr-FR" />
		</asp:RadioButtonList>
		Language: <asp:Label ID="LabelLanguage" runat="server" Text="en-US" />
		<rad:RadEditor ID="RadEditor1" runat="server" Html="Choose a language for the editor." />
	</form>
</body>
</html>
