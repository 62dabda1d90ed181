namespace Aspose.ASPXpand
{
	/// <summary>
	/// Where ToolTipScroll shows its box.
	/// </summary>
	public enum ToolTipPosition
	{
		AboveCursor
	}
}
