using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.FontsAndFontSizes
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{		
		protected RadEditor RadEditor1;

		private void Page_Load(object sender, System.EventArgs e)
		{		
			if (!Page.IsPostBack)
			{
				RadEditor1.FontNames.Add("Arial");
				RadEditor1.FontNames.Add("Courier");
				RadEditor1.FontNames.Add("Verdana");
				
				RadEditor1.FontSizes.Add(1);
				RadEditor1.FontSizes.Add(4);
				RadEditor1.FontSizes.Add(7);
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
