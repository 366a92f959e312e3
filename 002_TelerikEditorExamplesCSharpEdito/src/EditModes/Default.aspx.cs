using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.EditModes
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{				
		protected RadioButtonList RadioButtonListEditMode;
		protected RadEditor RadEditor1;

		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		private void RadioButtonListEditMode_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (RadioButtonListEditMode.SelectedItem.Value)
				{
					case "Editable":
					{
						RadEditor1.Editable = true;
						RadEditor1.HasPermission = true;
						break;
					}
					case "NonEditable":
					{					
						RadEditor1.Editable = false;
						RadEditor1.HasPermission = true;
						break;
					}
					case "NoPermission":
					{		
						RadEditor1.HasPermission = false;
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
			RadioButtonListEditMode.SelectedIndexChanged += new System.EventHandler(RadioButtonListEditMode_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
