namespace Aspose
{
	/// <summary>
	/// The editions a licence can grant, from the lowest to the highest. LicenseController
	/// compares them with '>', so the order matters.
	/// </summary>
	internal enum EditionType
	{
		Basic,
		Standard,
		Professional,
		Corporate,
		Enterprise
	}
}
