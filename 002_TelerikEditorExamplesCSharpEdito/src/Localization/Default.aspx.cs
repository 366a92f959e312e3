using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.Localization
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{
		protected RadEditor RadEditor1;
		protected Label LabelLanguage;
		protected RadioButtonList RadioButtonListLanguage;

		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		private void RadioButtonListLanguage_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			RadEditor1.Language = RadioButtonListLanguage.SelectedItem.Value;
			LabelLanguage.Text = RadioButtonListLanguage.SelectedItem.Value;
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
			RadioButtonListLanguage.SelectedIndexChanged += new EventHandler(RadioButtonListLanguage_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
