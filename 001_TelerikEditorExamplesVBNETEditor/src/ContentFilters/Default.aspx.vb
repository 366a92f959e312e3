Option Strict On

Namespace ContentFilters
	Partial Class DefaultVB : Inherits Telerik.QuickStart.XhtmlPage

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			'Put user code to initialize the page here

			If Not (Page.IsPostBack) Then
				txtAnchorPathToStrip.Text = "http://" & Request.ServerVariables("SERVER_NAME")
				txtImagesPathToStrip.Text = "http://" & Request.ServerVariables("SERVER_NAME")
				cbAllowScripts.Checked = RadEditor1.AllowScripts
				cbConvertTagToLower.Checked = RadEditor1.ConvertTagsToLower
				cbConvertFontToSpan.Checked = RadEditor1.ConvertFontToSpan
				cbConvertToXhtml.Checked = RadEditor1.ConvertToXhtml
				cbStripAbsoluteAnchorPaths.Checked = RadEditor1.StripAbsoluteAnchorPaths
				cbStripAbsoluteImagesPaths.Checked = RadEditor1.StripAbsoluteImagesPaths
				SetEditorProperties()
			End If
		End Sub

		Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
			SetEditorProperties()
		End Sub

		Private Sub SetEditorProperties()

			RadEditor1.StripAbsoluteAnchorPaths = cbStripAbsoluteAnchorPaths.Checked
			RadEditor1.AnchorPathToStrip = txtAnchorPathToStrip.Text
			RadEditor1.StripAbsoluteImagesPaths = cbStripAbsoluteImagesPaths.Checked
			RadEditor1.ImagesPathToStrip = txtImagesPathToStrip.Text

			RadEditor1.ConvertTagsToLower = cbConvertTagToLower.Checked
			RadEditor1.ConvertFontToSpan = cbConvertFontToSpan.Checked
			RadEditor1.ConvertToXhtml = cbConvertToXhtml.Checked
			RadEditor1.AllowScripts = cbAllowScripts.Checked
		End Sub

	#Region " Web Form Designer Generated Code "

		Protected Overrides Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		''' <summary>
		''' Required method for Designer support - do not modify
		''' the contents of this method with the code editor.
		''' </summary>
		Private Sub InitializeComponent()

		End Sub

	#End Region

	End Class
End Namespace
