' Sets the same toolbar mode on three editors. Page_Load resets all of them to ShowOnFocus on
' every request. The drop-down's change handler, which ASP.NET raises after Load, then overwrites
' them with the chosen mode, so a choice holds only for the postback on which it changed.
Namespace ToolbarMode
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected WithEvents ChooseToolbarMode As System.Web.UI.WebControls.DropDownList
		Protected RadEditor1 As Telerik.WebControls.RadEditor
		Protected RadEditor2 As Telerik.WebControls.RadEditor
		Protected RadEditor3 As Telerik.WebControls.RadEditor

		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
			'setting the initial value for the toolbar mode
			RadEditor1.ToolbarMode = Telerik.WebControls.EditorToolbarMode.ShowOnFocus
			RadEditor2.ToolbarMode = Telerik.WebControls.EditorToolbarMode.ShowOnFocus
			RadEditor3.ToolbarMode = Telerik.WebControls.EditorToolbarMode.ShowOnFocus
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

		Private Sub ChooseToolbarMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseToolbarMode.SelectedIndexChanged
			' Enum.Parse matches the item value to a member name, case-sensitive, and throws if
			' none matches, so item values must be exact names such as ShowOnFocus.
			Dim value As Telerik.WebControls.EditorToolbarMode = CType(System.Enum.Parse(GetType(Telerik.WebControls.EditorToolbarMode), ChooseToolbarMode.SelectedItem.Value), WebControls.EditorToolbarMode)
			RadEditor1.ToolbarMode = value
			RadEditor2.ToolbarMode = value
			RadEditor3.ToolbarMode = value
		End Sub

	End Class
End Namespace
