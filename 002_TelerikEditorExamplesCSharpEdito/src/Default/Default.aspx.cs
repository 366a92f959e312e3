using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.Default
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{	
		protected RadioButtonList RadioButtonListToolsFile;
		protected RadEditor RadEditor1;

		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		private void RadioButtonListToolsFile_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (RadioButtonListToolsFile.SelectedItem.Value)
				{
					case "FullSet":
					{
						RadEditor1.ToolsFile = "~/Editor/Examples/FullSetOfTools.xml";
						break;
					}
					case "Default":
					{					
						RadEditor1.ToolsFile = null;
						break;
					}
					case "BasicTools":
					{		
						RadEditor1.ToolsFile = "~/Editor/Examples/BasicTools.xml";
						break;
					}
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
			RadioButtonListToolsFile.SelectedIndexChanged += new System.EventHandler(RadioButtonListToolsFile_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
