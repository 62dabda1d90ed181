namespace Aspose.ASPXpand
{
	/// <summary>
	/// The kinds of value that SetRequiredField checks for.
	/// </summary>
	public enum RequiredType
	{
		rtStandard,
		rtZipCode
	}
}
