' Chooses the editor's tools file from two check boxes, one for multiple languages and one for the
' AJAX spell checker. Both change handlers call the same method, and that method reads both boxes,
' so the file follows the current pair whenever either box changes.
Imports Telerik.QuickStart

Namespace SpellcheckerTypes
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected WithEvents LanguageCheckBox As System.Web.UI.WebControls.CheckBox
		Protected WithEvents AjaxCheckBox As System.Web.UI.WebControls.CheckBox
		Protected RadEditor1 As Telerik.WebControls.RadEditor

		''' <summary>
		''' Empty, so on requests where neither box changes, the tools file is not set here.
		''' </summary>
		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		End Sub

		Private Sub ConfigureRadEditor()
			' Four outcomes, for example: both boxes checked gives MultiLanguageAjaxSpell.xml, and
			' neither checked gives SpellDialog.xml.
			If LanguageCheckBox.Checked Then
				If AjaxCheckBox.Checked Then
					RadEditor1.ToolsFile = "MultiLanguageAjaxSpell.xml"
				Else
					RadEditor1.ToolsFile = "MultiLanguageSpellDialog.xml"
				End If
			Else
				If AjaxCheckBox.Checked Then
					RadEditor1.ToolsFile = "AjaxSpell.xml"
				Else
					RadEditor1.ToolsFile = "SpellDialog.xml"
				End If
			End If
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

		Private Sub AjaxCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AjaxCheckBox.CheckedChanged
			ConfigureRadEditor()
		End Sub

		Private Sub LanguageCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LanguageCheckBox.CheckedChanged
			ConfigureRadEditor()
		End Sub
	End Class
End Namespace
