using System;

namespace Aspose.ASPXpand
{
	/// <summary>
	/// Serves to configure the product licensing API.
	/// <seealso cref="Aspose.ASPXpand.License.SetLicense(string)"/>
	/// </summary>
	public class License
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="License"/> class.
		/// </summary>
		public License()
		{
		}

		/// <summary>
		/// Licenses the component.
		/// <seealso cref="Aspose.Words.License.SetLicense(String)">The method with the same name of Aspose.Words component.</seealso>
		/// <seealso cref="Aspose.Cells.License.SetLicense(String)">The method with the same name of Aspose.Cells component.</seealso>
		/// <seealso cref="Aspose.Slides.License.SetLicense(String)">The method with the same name of Aspose.Slides component.</seealso>
		/// <seealso cref="Aspose.Pdf.License.SetLicense(String)">The method with the same name of Aspose.Pdf component.</seealso>
		/// <param name="licenseName">The name of the license file to search for.</param>
		public void SetLicense(string licenseName)
		{
			string editionName;
			switch (EditionType.Professional)
			{
				case EditionType.Professional:
					editionName = "Professional";
					break;
				case EditionType.Enterprise:
					editionName = "Enterprise";
					break;
				default:
					throw new InvalidOperationException("Invalid edition type.");
			}
#if !NET1x && !CF1x
			string editionName1;
			switch (EditionType.Professional)
			{
				case EditionType.Professional:
					editionName1 = "Professional";
					break;
				case EditionType.Enterprise:
					editionName1 = "Enterprise";
					break;
				default:
					throw new InvalidOperationException("Invalid edition type.");
			}
#endif
			if (licenseName == null)
				throw new ArgumentNullException("licenseName");//NOXLATE

			new LicenseCore().SetLicenseCore(licenseName, System.Reflection.Assembly.GetCallingAssembly());
		}

		/// <summary>
		/// Licenses the component.
		/// <seealso cref="Aspose.Words.License.SetLicense(String)">The method with the same name of Aspose.Words component.</seealso>
		/// <seealso cref="Aspose.Cells.License.SetLicense(String)">The method with the same name of Aspose.Cells component.</seealso>
		/// <seealso cref="Aspose.Slides.License.SetLicense(String)">The method with the same name of Aspose.Slides component.</seealso>
		/// <seealso cref="Aspose.Pdf.License.SetLicense(String)">The method with the same name of Aspose.Pdf component.</seealso>
		/// <param name="stream">Stream that contains license file.</param>
		public void SetLicense(System.IO.Stream stream)
		{
			string editionName;
			switch (EditionType.Professional)
			{
				case EditionType.Professional:
					editionName = "Professional";
					break;
				case EditionType.Enterprise:
					editionName = "Enterprise";
					break;
				default:
					throw new InvalidOperationException("Invalid edition type.");
			}
#if !NET1x && !CF1x
			string editionName1;
			switch (EditionType.Professional)
			{
				case EditionType.Professional:
					editionName1 = "Professional";
					break;
				case EditionType.Enterprise:
					editionName1 = "Enterprise";
					break;
				default:
					throw new InvalidOperationException("Invalid edition type.");
			}
#endif
			if (stream == null)
				throw new ArgumentNullException("stream");

			new LicenseCore().SetLicenseCore(stream);
		}
	}
}
