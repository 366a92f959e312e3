/*
 * Sets up the RadEditor's colours, CSS classes, languages, modules, context menu, fonts, paragraph
 * styles, symbols, links, snippets and an extra toolbar from server code. All of it runs on the
 * first request only, not on postbacks. Some collections are cleared before they are filled, so
 * they hold only the entries given here, while the others are only added to.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.ServersideAPI
{
    using Telerik.QuickStart;
    using Telerik.WebControls.RadEditorUtils;

	public class DefaultCS : XhtmlPage
	{		
		protected Telerik.WebControls.RadEditor RadEditor1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (!Page.IsPostBack)
			{
				this.RadEditor1.Colors.Add("yellow");
				this.RadEditor1.Colors.Add("pink");
				this.RadEditor1.Colors.Add("aqua");
				
				this.RadEditor1.CssClasses.Add("Links class ", "a.link");
				this.RadEditor1.CssClasses.Add("Images class ", ".img");
				
				this.RadEditor1.Languages.Add("fr-FR", "French");
				this.RadEditor1.Languages.Add("en-US", "English");
				
				Module statisticsModule = new Module("RadEditorStatistics");
				statisticsModule.DockingZoneId = "Bottom";

				Module nodeInspectorModule = new Module("RadEditorNodeInspector");
				nodeInspectorModule.DockingZoneId = "Module";
												
				// Clearing first leaves exactly these two modules in the collection.
				this.RadEditor1.Modules.Clear();
				this.RadEditor1.Modules.Add(statisticsModule);
				this.RadEditor1.Modules.Add(nodeInspectorModule);
				
				ContextMenu contextMenu= new ContextMenu("LI");
				contextMenu.Tools.Add(new ToolbarButton("Cut"));
				contextMenu.Tools.Add(new ToolbarButton("Copy"));
				contextMenu.Tools.Add(new ToolbarButton("Paste"));
				this.RadEditor1.ContextMenus.Add(contextMenu);
				
				this.RadEditor1.FontNames.Add("Arial");
				this.RadEditor1.FontNames.Add("Arial Narrow");
				this.RadEditor1.FontNames.Add("Arial Black");
												
				// After the clear the size list holds only 2 and 3, whereas FontNames above keeps
				// whatever it held and gains three names.
				this.RadEditor1.FontSizes.Clear();
				this.RadEditor1.FontSizes.Add(2);
				this.RadEditor1.FontSizes.Add(3);
				
				this.RadEditor1.Paragraphs.Add("Clear Formatting", "body");
				this.RadEditor1.Paragraphs.Add("Heading 1", "h1");
				this.RadEditor1.Paragraphs.Add("Heading 2", "h2");
				this.RadEditor1.Paragraphs.Add("Heading 3", "h3");
				
				this.RadEditor1.Symbols.Clear();
				this.RadEditor1.Symbols.Add("€£¥©®™±≠≤≥÷×∞αβγδεζηθικλμνξοπρςστυφχψω");
												
				this.RadEditor1.Links.ChildLinks.Clear();
				// Add returns the new link, which is used below as the parent of three child
				// links.
				Telerik.WebControls.RadEditorUtils.Link myLinks = RadEditor1.Links.Add("My Links", "");
				myLinks.Add("Link 1", "http://google.com");
				myLinks.Add("Link 2", "http://yahoo.com");
				myLinks.Add("Link 3", "http://vendor.example");
				// Looks up the group and then its third child by name, and nests one more link
				// under that child, giving a three-level tree.
				RadEditor1.Links["My Links"]["Link 3"].Add("RadEditor", "http://www.vendor.example/demos/aspnet/editor/");
				
				this.RadEditor1.Snippets.Clear();
				this.RadEditor1.Snippets.Add("RadEditor", "<table> <tr> <td> RadEditor is the best editor out there.</td> </tr> </table>");
				
				// The toolbar is added to the editor first and filled afterwards through the same
				// object.
				Toolbar myToolbar = new Toolbar("My Toolbar");
				this.RadEditor1.Toolbars.Add(myToolbar);
												
				ToolbarDropDown myDropDown1 = new ToolbarDropDown("MyDropDown1");
				// Adds ten items, and the custom format turns i + 1 into the label: for i = 0 the
				// strings are "Item 1" and "1".
				for(int i = 0; i < 10; i++)
					myDropDown1.Items.Add(new Telerik.WebControls.RadEditorUtils.ListItem((i + 1).ToString("Item #"), (i+1).ToString()));
				myToolbar.Tools.Add(myDropDown1);
												
				myToolbar.Tools.Add(new ToolbarButton("Bold"));
			}
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);			
		}
		#endregion
	}
}
