<%@ Page AutoEventWireup="false" Inherits="Telerik.EditorExamplesVBNET.Editor.Examples.Validators.DefaultVB" %>
<html>
<body>
	<form id="Form1" runat="server">
		<asp:ValidationSummary ID="Validationsummary1" runat="server" HeaderText="Please correct the following:" />
		First name: <asp:TextBox ID="FirstBox" runat="server" />
		<asp:RequiredFieldValidator ID="FirstValidator" runat="server" ControlToValidate="FirstBox" ErrorMessage="Please enter your first name" /><br />
		Last name: <asp:TextBox ID="LastBox" runat="server" />
		<asp:RequiredFieldValidator ID="LastValidator" runat="server" ControlToValidate="LastBox" ErrorMessage="Please enter your last name" /><br />
		Address: <asp:TextBox ID="AddressBox" runat="server" />
		<asp:RequiredFieldValidator ID="AddressValidator" runat="server" ControlToValidate="AddressBox" ErrorMessage="Please enter your address" /><br />
		Experience: <asp:DropDownList ID="ExperienceList" runat="server">
			<asp:ListItem Value="choose" Text="choose" />
			<asp:ListItem Value="1" Text="up to 1 year" />
			<asp:ListItem Value="5" Text="1 to 5 years" />
			<asp:ListItem Value="6" Text="more than 5 years" />
		</asp:DropDownList>
		<asp:RequiredFieldValidator ID="Requiredfieldvalidator1" runat="server" ControlToValidate="ExperienceList" InitialValue="choose" ErrorMessage="Please choose your experience" /><br />
		Resume:
		<rad:RadEditor ID="RadEditor1" runat="server" />
		<asp:RequiredFieldValidator ID="ResumeValidator" runat="server" ControlToValidate="RadEditor1" ErrorMessage="Please enter your resume" /><br />
		<asp:Button ID="Submit" runat="server" Text="Submit" />
	</form>
</body>
</html>
