Namespace FontsAndFontSizes
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected RadEditor1 As Telerik.WebControls.RadEditor

		''' <summary>
		''' Runs on the first request only; the editor keeps the names and sizes it adds across
		''' postbacks.
		''' </summary>
		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If Not Page.IsPostBack Then
				RadEditor1.FontNames.Add("Arial")
				RadEditor1.FontNames.Add("Courier")
				RadEditor1.FontNames.Add("Verdana")
				RadEditor1.FontSizes.Add(1)
				RadEditor1.FontSizes.Add(4)
				RadEditor1.FontSizes.Add(7)
			End If
		End Sub

	#Region " Web Form Designer Generated Code "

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
