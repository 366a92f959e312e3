namespace Telerik.QuickStart
{
	/// <summary>
	/// The base page that every example inherits.
	/// </summary>
	public class XhtmlPage : System.Web.UI.Page
	{
	}
}
