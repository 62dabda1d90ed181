namespace Aspose.ASPXpand
{
	/// <summary>
	/// Whether a licence has been set and accepted.
	/// </summary>
	internal enum LicenseState
	{
		Licensed,
		UnLicensed
	}
}
