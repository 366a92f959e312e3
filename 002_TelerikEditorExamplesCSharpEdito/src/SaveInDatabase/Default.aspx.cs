/*
 * Keeps news items in an Access database: a DataGrid lists them and a RadEditor writes new or
 * changed text back. The hidden EditedNews field carries the NewsID of the item being edited from
 * one request to the next, and an empty value means the next submit inserts a new row. The grid's
 * Edit command loads that item's text into the editor and sets the field, and Delete removes the
 * row. Submitting runs UPDATE or INSERT and then redirects to the same URL, so the grid is rebuilt
 * by the first-request path of Page_Load.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.SaveInDatabase
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{
		protected HtmlInputHidden EditedNews;
		protected DataGrid NewsGrid;
		protected RadEditor NewsEditor;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (!this.Page.IsPostBack)
				ReadAllRecords();
		}
 

		public void NewsEditor_SubmitClicked(object sender, System.EventArgs e)
		{
			OleDbConnection conn = CreateConnection();
			OleDbCommand command = null;		
		
			try
			{
				if (this.EditedNews.Value != string.Empty)
				{			
					command = new OleDbCommand("UPDATE News SET NewsDate = Now(), NewsText = @content WHERE NewsID = @nid", conn);
					// Parameters are bound by position, so content is added before nid to match
					// their order in the SQL.
					command.Parameters.Add("content", this.NewsEditor.Html);
					command.Parameters.Add("nid", Convert.ToInt32(EditedNews.Value));				
				 }
				else
				{
					command = new OleDbCommand("INSERT INTO News (NewsDate, NewsText) VALUES (Now(), @content)", conn);
					command.Parameters.Add("content", this.NewsEditor.Html);				
				}

				command.ExecuteNonQuery();
			}
			finally
			{
				conn.Close(); 
			}
			// The redirect makes the browser request the page again, which is not a postback, so
			// Page_Load rebinds the grid with the written row.
			Response.Redirect(Request.Url.PathAndQuery);
		}


		private OleDbConnection CreateConnection()
		{
			OleDbConnection conn = new OleDbConnection();
			conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Request.MapPath(TemplateSourceDirectory + "/News.mdb") + ";User ID=;Password=;";
			conn.Open();
			return conn;
		}
	

		private void NewsGrid_ItemCommand(object sender, DataGridCommandEventArgs args)
		{
			OleDbConnection conn = CreateConnection();

			if (args.CommandName == "Delete")
			{
				OleDbCommand command = new OleDbCommand("DELETE FROM News WHERE NewsID = @nid", conn);			
				// The first grid cell holds the NewsID of the clicked row.
				command.Parameters.Add("nid", args.Item.Cells[0].Text);
				try
				{
					command.ExecuteNonQuery();
				}
				finally
				{
					conn.Close(); 
				}
			}
			else if (args.CommandName == "Edit")
			{
				OleDbCommand command = new OleDbCommand("SELECT NewsText FROM News WHERE NewsID = @nid", conn);			
				command.Parameters.Add("nid", args.Item.Cells[0].Text);
				OleDbDataReader reader = command.ExecuteReader();
				if (reader.Read())
				{	
					this.NewsEditor.Html = reader.GetString(0);
					this.EditedNews.Value = args.Item.Cells[0].Text;
				}
				else
				{
					// With no matching row the editor and the id field are cleared, so the next
					// submit inserts.
					this.NewsEditor.Html = "";
					this.EditedNews.Value = "";
				}
				reader.Close();
			}
			// Closes the connection for the Edit branch and for any other command; closing an
			// already closed connection does nothing.
			conn.Close();
			ReadAllRecords();
		}


		private void ReadAllRecords() 
		{
			OleDbConnection conn = CreateConnection();
			OleDbCommand command = new OleDbCommand("SELECT NewsID, NewsDate, NewsText FROM News", conn);
			this.NewsGrid.DataSource = command.ExecuteReader();
			this.NewsGrid.DataBind();
			conn.Close();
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
			this.NewsEditor.SubmitClicked += new System.EventHandler( this.NewsEditor_SubmitClicked );
			this.NewsGrid.ItemCommand += new System.Web.UI.WebControls.DataGridCommandEventHandler( this.NewsGrid_ItemCommand );			
			this.Load += new System.EventHandler(this.Page_Load);			
		}
		#endregion
	}
}
