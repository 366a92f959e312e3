<%@ WebHandler Class="Telerik.EditorExamplesVBNET.Editor.Examples.CustomDialogs.ImageHandler" %>
