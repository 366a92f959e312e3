// Part of the editor control stand-in (see RadEditor.cs): the setting types that the pages fill.
using System;
using System.Collections.Generic;

namespace Telerik.WebControls.RadEditorUtils
{
	[Serializable]
	public class Module
	{
		public Module(string name) { Name = name; }
		public string Name;
		public string DockingZoneId;
	}

	[Serializable]
	public class ToolbarTool
	{
		public ToolbarTool(string name) { Name = name; }
		public string Name;
	}

	[Serializable]
	public class ToolbarButton : ToolbarTool
	{
		public ToolbarButton(string name) : base(name) { }
	}

	[Serializable]
	public class ToolbarDropDown : ToolbarTool
	{
		public ToolbarDropDown(string name) : base(name) { }
		public List<ListItem> Items { get; } = new List<ListItem>();
	}

	[Serializable]
	public class ListItem
	{
		public ListItem(string text, string value) { Text = text; Value = value; }
		public string Text, Value;
	}

	[Serializable]
	public class Toolbar
	{
		public Toolbar(string name) { Name = name; }
		public string Name;
		public List<ToolbarTool> Tools { get; } = new List<ToolbarTool>();
	}

	[Serializable]
	public class ContextMenu : Toolbar
	{
		public ContextMenu(string forElement) : base(forElement) { }
	}

	[Serializable]
	public class Link
	{
		public Link(string name, string url) { Name = name; Url = url; }
		public string Name, Url;
		public List<Link> ChildLinks { get; } = new List<Link>();

		public Link Add(string name, string url)
		{
			Link link = new Link(name, url);
			ChildLinks.Add(link);
			return link;
		}

		public Link this[string name] { get { return ChildLinks.Find(l => l.Name == name); } }
	}
}
