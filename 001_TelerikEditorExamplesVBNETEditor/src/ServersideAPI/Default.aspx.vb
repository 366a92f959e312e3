' Configures the editor entirely from code on the first request only: colors, CSS classes,
' languages, modules, a context menu, fonts, sizes, paragraph styles, symbols, a link tree, a
' snippet and an extra toolbar. Modules, font sizes, symbols, links and snippets are cleared first
' so that only the entries set here remain. The other collections are added to.
Namespace ServersideAPI
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected RadEditor1 As Telerik.WebControls.RadEditor

		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If Not Page.IsPostBack Then
				RadEditor1.Colors.Add("yellow")
				RadEditor1.Colors.Add("pink")
				RadEditor1.Colors.Add("aqua")

				RadEditor1.CssClasses.Add("Links class ", "a.link")
				RadEditor1.CssClasses.Add("Images class ", ".img")

				RadEditor1.Languages.Add("fr-FR", "French")
				RadEditor1.Languages.Add("en-US", "English")

				Dim statModule As New Telerik.WebControls.RadEditorUtils.Module("RadEditorStatistics")
				statModule.DockingZoneId = "Bottom"
				Dim inspectorModule As New Telerik.WebControls.RadEditorUtils.Module("RadEditorNodeInspector")
				inspectorModule.DockingZoneId = "Module"

				' Clearing first leaves exactly the two modules added below.
				RadEditor1.Modules.Clear()

				RadEditor1.Modules.Add(statModule)
				RadEditor1.Modules.Add(inspectorModule)

				Dim contextMenu As New Telerik.WebControls.RadEditorUtils.ContextMenu("LI")
				contextMenu.Tools.Add(New Telerik.WebControls.RadEditorUtils.ToolbarButton("Cut"))
				contextMenu.Tools.Add(New Telerik.WebControls.RadEditorUtils.ToolbarButton("Copy"))
				contextMenu.Tools.Add(New Telerik.WebControls.RadEditorUtils.ToolbarButton("Paste"))

				RadEditor1.ContextMenus.Add(contextMenu)

				RadEditor1.FontNames.Add("Arial")
				RadEditor1.FontNames.Add("Arial Narrow")
				RadEditor1.FontNames.Add("Arial Black")

				RadEditor1.FontSizes.Clear()
				RadEditor1.FontSizes.Add(2)
				RadEditor1.FontSizes.Add(3)

				RadEditor1.Paragraphs.Add("Clear Formatting", "body")
				RadEditor1.Paragraphs.Add("Heading 1", "h1")
				RadEditor1.Paragraphs.Add("Heading 2", "h2")
				RadEditor1.Paragraphs.Add("Heading 3", "h3")

				RadEditor1.Symbols.Clear()
				RadEditor1.Symbols.Add("€£¥©®™±≠≤≥÷×∞αβγδεζηθικλμνξοπρςστυφχψω")

				RadEditor1.Links.ChildLinks.Clear()
				' Add returns the new link node, which then serves as the parent of the three
				' child links.
				Dim myLinks As Telerik.WebControls.RadEditorUtils.Link = RadEditor1.Links.Add("My Links", "")
				myLinks.Add("Link 1", "http://google.com")
				myLinks.Add("Link 2", "http://yahoo.com")
				myLinks.Add("Link 3", "http://vendor.example")
				' Looking the nodes up by name through the nested indexers adds a third level
				' under Link 3.
				RadEditor1.Links("My Links")("Link 3").Add("RadEditor", "http://www.vendor.example/demos/aspnet/editor/")

				RadEditor1.Snippets.Clear()
				RadEditor1.Snippets.Add("RadEditor", "<table> <tr> <td> RadEditor is the best editor out there.</td> </tr> </table>")

				' Declared as Object, so Tools and Items below are resolved late, at run time.
				Dim myToolbar As Object = New Telerik.WebControls.RadEditorUtils.Toolbar("My Toolbar")
				RadEditor1.Toolbars.Add(myToolbar)

				Dim myDropdown As Object = New Telerik.WebControls.RadEditorUtils.ToolbarDropDown("MyDropDown1")
				For i As Integer = 0 To 9
					' The digit placeholder in the format fills in the number: i = 0 gives the
					' text Item 1 and the value 1, and i = 9 gives Item 10 and 10.
					myDropdown.Items.Add(New Telerik.WebControls.RadEditorUtils.ListItem((i + 1).ToString("Item #"), (i + 1).ToString))
				Next
				myToolbar.Tools.Add(myDropdown)
				myToolbar.Tools.Add(New Telerik.WebControls.RadEditorUtils.ToolbarButton("Bold"))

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

	End Class
End Namespace
