/*
 * Lists the News table of an Access database in a DataGrid whose rows are edited, updated and
 * deleted in place, with the new text taken from a RadEditor inside the edited row. Each grid
 * command handler opens its own connection, runs one statement and then calls ReadAllRecords to
 * rebind the grid, which otherwise binds only on the first request. EditItemIndex chooses which
 * row renders in edit mode, and -1 means none.
 */
using System;
using System.ComponentModel;
using System.Data.OleDb;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.EditTemplate
{
    using Telerik.QuickStart;
    using Telerik.WebControls;

	public class DefaultCS : XhtmlPage
	{		
		protected DataGrid MyDataGrid;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (!IsPostBack)
				ReadAllRecords(); 
		} 
		
 
		private OleDbConnection CreateConnection()
		{
			OleDbConnection conn = new OleDbConnection();
			// The database file is found next to this page through TemplateSourceDirectory, and
			// the connection is returned already open, so callers only close it.
			conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Request.MapPath(TemplateSourceDirectory + "/News.mdb") + ";User ID=;Password=;";
			conn.Open();
			return conn;
		}
		 
		private void ReadAllRecords() 
		{
			OleDbConnection conn = CreateConnection();
			OleDbCommand command = new OleDbCommand("SELECT NewsID, NewsDate, NewsText FROM News", conn);
			MyDataGrid.DataSource = command.ExecuteReader();
			// DataBind reads the whole data reader here, which is why the connection can be closed
			// right after.
			MyDataGrid.DataBind();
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
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion
	
		protected void MyDataGrid_EditCommand(object source, DataGridCommandEventArgs e) 
		{	
			// Marks the clicked row for edit mode; it only shows after the rebind below.
			MyDataGrid.EditItemIndex = e.Item.ItemIndex;

			ReadAllRecords();
		}

 
		protected void MyDataGrid_DeleteCommand(object source, DataGridCommandEventArgs e) 
		{
			// The row's key is read from the IdLabel control in its template.
			string Id = ((Label)e.Item.FindControl("IdLabel")).Text; 

			OleDbConnection conn = CreateConnection();
			OleDbCommand command = new OleDbCommand("DELETE FROM News WHERE NewsID = @nid", conn);
			command.Parameters.Add("@nid", Id);
			try
			{
				command.ExecuteNonQuery();
			}
			finally
			{
				conn.Close();
			}

			ReadAllRecords();
		}


		protected void MyDataGrid_UpdateCommand(object source, DataGridCommandEventArgs e) 
		{
			string content = ((RadEditor)e.Item.FindControl("RadEditor1")).Html; 
			string Id = ((Label)e.Item.FindControl("IdLabel")).Text; 

			OleDbConnection conn = CreateConnection();
			OleDbCommand command = new OleDbCommand("UPDATE News SET NewsDate = Now(), NewsText = @content WHERE NewsID = @nid", conn);
			command.Parameters.Add("@content", content);
			// OLE DB binds parameters by position, so they are added in the order they appear in
			// the SQL: content first, then the id.
			command.Parameters.Add("@nid", Id);
			try
			{
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				throw new Exception("If you encounter problems, make sure the ASPNET system process has write privileges for the directory.", ex);
			}
			finally
			{
				conn.Close();
			}

			// Leaves edit mode so the rebind shows the saved row as plain text.
			MyDataGrid.EditItemIndex = -1;

			ReadAllRecords();
		}
		

		protected void MyDataGrid_CancelCommand(object source, DataGridCommandEventArgs e) 
		{
			MyDataGrid.EditItemIndex = -1;

			ReadAllRecords();
		}
	}
}
