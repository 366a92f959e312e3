<%@ WebHandler Class="Telerik.EditorExamplesCSharp.Editor.Examples.DBFileBrowserContentProvider.ItemHandler" %>
