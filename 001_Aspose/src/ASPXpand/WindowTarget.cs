namespace Aspose.ASPXpand
{
	/// <summary>
	/// Where OpenNewWindow opens its page.
	/// </summary>
	public enum WindowTarget
	{
		DefaultTarget
	}
}
