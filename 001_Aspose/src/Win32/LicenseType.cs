namespace Aspose.Win32
{
	/// <summary>
	/// The kinds of licence that LicenseController checks.
	/// </summary>
	internal enum LicenseType
	{
		Winform,
		Webform,
		Winoem,
		Weboem,
		Website,
		Webserver,
		Unlimited
	}
}
