' Form page whose code-behind only declares its controls: three text boxes, a drop-down, the
' editor, a submit button, five required-field validators and a summary. Page_Load is empty, so
' all checking is left to the validator controls, each of which rejects an empty target, and the
' summary gathers their messages.
Namespace Validators
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected Submit As System.Web.UI.WebControls.Button
		Protected RadEditor1 As Telerik.WebControls.RadEditor
		Protected ExperienceList As System.Web.UI.WebControls.DropDownList
		Protected FirstBox As System.Web.UI.WebControls.TextBox
		Protected LastBox As System.Web.UI.WebControls.TextBox
		Protected FirstValidator As System.Web.UI.WebControls.RequiredFieldValidator
		Protected LastValidator As System.Web.UI.WebControls.RequiredFieldValidator
		Protected AddressValidator As System.Web.UI.WebControls.RequiredFieldValidator
		Protected ResumeValidator As System.Web.UI.WebControls.RequiredFieldValidator
		Protected Requiredfieldvalidator1 As System.Web.UI.WebControls.RequiredFieldValidator
		Protected Validationsummary1 As System.Web.UI.WebControls.ValidationSummary
		Protected AddressBox As System.Web.UI.WebControls.TextBox

		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
			'Put user code to initialize the page here
		End Sub

		#Region "Web Form Designer generated code"
		Protected Overrides Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		Private Sub InitializeComponent()

		End Sub
		#End Region

	End Class
End Namespace
