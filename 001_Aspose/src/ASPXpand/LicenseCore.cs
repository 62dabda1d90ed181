using System.IO;
using System.Reflection;
using System.Text;
using Aspose.Win32;

namespace Aspose.ASPXpand
{
	/// <summary>
	/// Hands a licence to LicenseController and keeps whether it was accepted.
	/// </summary>
	internal class LicenseCore
	{
		private const string ASPXpandKey = "ASPXPAND_DECRYPT_KEY_PLACEHOLDER";
		private static LicenseState gLicenseState = LicenseState.UnLicensed;

		/// <summary>
		/// Sets the licence from a file, searched as given and then beside the calling assembly.
		/// Any failure propagates and the state stays as it was.
		/// </summary>
		internal void SetLicenseCore(string licenseName, Assembly callingAssembly)
		{
			string licenseFile = licenseName;
			if (!File.Exists(licenseFile))
				licenseFile = Path.Combine(Path.GetDirectoryName(callingAssembly.Location), licenseName);

			LicenseController.SetLicense(callingAssembly.Location, ASPXpandKey, licenseFile);
			Check();
		}

		/// <summary>
		/// Sets the licence from a stream, read as LicenseController reads licence files.
		/// </summary>
		internal void SetLicenseCore(Stream stream)
		{
			LicenseController.SetLicense(Assembly.GetExecutingAssembly().Location, ASPXpandKey,
				new StreamReader(stream, new UTF7Encoding()));
			Check();
		}

		/// <summary>
		/// Returns whether a licence has been accepted.
		/// </summary>
		internal static LicenseState GetLicenseState()
		{
			return gLicenseState;
		}

		private static void Check()
		{
			// CheckLicense passes when no licence was read at all, so that case stays unlicensed.
			LicenseController.CheckLicense();
			if (!LicenseController.IsEval())
				gLicenseState = LicenseState.Licensed;
		}
	}
}
