/*
 * Serves the file browser's path-based requests from rows of the Items table, where each row is
 * tied to its folder by ParentID and a row with no parent is a root. Reads use Items, a table of
 * every row without Content that is loaded on first use. Every write goes through Change, which
 * drops that table so the next read loads it again. Paths are never stored: GetItemPath builds one
 * by walking up through the parents, and GetItemRow finds a row by building each row's path in
 * turn.
 */
using System;
using System.Data;
using System.Data.OleDb;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.DBFileBrowserContentProvider
{
	/// <summary>
	/// Keeps the file browser's folders and files in the Items table of an OleDb database. Items are
	/// addressed by virtual paths such as /Root/Pictures/a.gif; a folder's path ends with a slash.
	/// </summary>
	public class DataServer
	{
		private readonly string _connectionString;
		private DataTable _items;

		public DataServer(string connectionString)
		{
			_connectionString = connectionString;
		}

		// every item's row, without its content; read again after each change
		private DataTable Items
		{
			get
			{
				if (_items == null)
				{
					DataTable items = new DataTable();
					Execute(command => new OleDbDataAdapter(command).Fill(items), "SELECT ItemID, ParentID, Name, IsDirectory, MimeType, Size FROM Items");
					_items = items;
				}
				return _items;
			}
		}

		private T Execute<T>(Func<OleDbCommand, T> action, string sql, params object[] values)
		{
			OleDbConnection connection = new OleDbConnection(_connectionString);
			connection.Open();
			try
			{
				OleDbCommand command = new OleDbCommand(sql, connection);
				foreach (object value in values)
					command.Parameters.Add(new OleDbParameter("?", value));
				return action(command);
			}
			finally
			{
				connection.Close();
			}
		}

		private void Change(string sql, params object[] values)
		{
			Execute(command => command.ExecuteNonQuery(), sql, values);
			_items = null;
		}

		public DataRow[] GetChildDirectoryRows(string path)
		{
			return GetChildRows(path, 1);
		}

		public DataRow[] GetChildFileRows(string path)
		{
			return GetChildRows(path, 0);
		}

		private DataRow[] GetChildRows(string path, int isDirectory)
		{
			DataRow parent = GetItemRow(path);
			if (parent == null)
				return new DataRow[0];
			return Items.Select(String.Format("ParentID = {0} AND IsDirectory = {1}", parent["ItemID"], isDirectory), "Name");
		}

		public DataRow[] GetAllDirectoryRows(string path)
		{
			// This is a prefix test on the built path, so /Root/ matches /Root/ itself and every
			// folder below it.
			return Array.FindAll(Items.Select("IsDirectory = 1"), row => GetItemPath(row).StartsWith(path));
		}

		public string GetItemPath(DataRow row)
		{
			string path = row["Name"] + (Convert.ToBoolean(row["IsDirectory"]) ? "/" : "");
			if (row["ParentID"] == DBNull.Value)
				return "/" + path;
			// Each call climbs one parent. A row named a.gif under Pictures under a root named
			// Root gives /Root/ + Pictures/ + a.gif = /Root/Pictures/a.gif.
			return GetItemPath(Items.Select("ItemID = " + row["ParentID"])[0]) + path;
		}

		// a folder is found with or without its last slash
		public DataRow GetItemRow(string path)
		{
			foreach (DataRow row in Items.Rows)
				if (GetItemPath(row).TrimEnd('/') == path.TrimEnd('/'))
					return row;
			return null;
		}

		public byte[] GetContent(string path)
		{
			DataRow row = GetItemRow(path);
			if (row == null)
				return null;
			// Content is read by ItemID only when asked for, because the cached table leaves it
			// out; the as byte[] cast gives null for a DBNull value.
			return Execute(command => command.ExecuteScalar(), "SELECT Content FROM Items WHERE ItemID = ?", row["ItemID"]) as byte[];
		}

		public void CreateItem(string name, string path, string mimeType, bool isDirectory, int size, byte[] content)
		{
			// path must name an existing folder, whose ItemID becomes the new row's ParentID.
			Change("INSERT INTO Items (ParentID, Name, IsDirectory, MimeType, Size, Content) VALUES (?, ?, ?, ?, ?, ?)",
				GetItemRow(path)["ItemID"], name, isDirectory ? 1 : 0, mimeType, size, content);
		}

		public void ReplaceItemContent(string path, byte[] content)
		{
			Change("UPDATE Items SET Size = ?, Content = ? WHERE ItemID = ?", content.Length, content, GetItemRow(path)["ItemID"]);
		}

		// a folder goes with everything under it
		public void DeleteItem(string path)
		{
			DeleteRow(GetItemRow(path));
		}

		private void DeleteRow(DataRow row)
		{
			// Children are deleted first, depth first, so each DELETE removes a row with nothing
			// left under it. The array from Select stays as it is when Change resets the cache.
			foreach (DataRow child in Items.Select("ParentID = " + row["ItemID"]))
				DeleteRow(child);
			Change("DELETE FROM Items WHERE ItemID = ?", row["ItemID"]);
		}
	}
}
