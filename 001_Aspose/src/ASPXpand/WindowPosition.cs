namespace Aspose.ASPXpand
{
	/// <summary>
	/// Where MoveWindow puts the window.
	/// </summary>
	public enum WindowPosition
	{
		Center,
		Left
	}
}
