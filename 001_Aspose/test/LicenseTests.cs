using System;
using System.IO;
using System.Security.Cryptography;
using Aspose.License.Hackers;
using Xunit;

namespace Aspose.ASPXpand.Tests
{
	public class LicenseTests
	{
		[Fact]
		public void SetLicenseRefusesALicenceFileAndStream()
		{
			string file = Path.GetTempFileName();
			File.WriteAllText(file, "not a licence");
			License license = new License();

			Assert.ThrowsAny<Exception>(() => license.SetLicense(file));
			using (Stream stream = File.OpenRead(file))
				Assert.ThrowsAny<Exception>(() => license.SetLicense(stream));

			Assert.Equal(LicenseState.UnLicensed, LicenseCore.GetLicenseState());
			Assert.Throws<ArgumentNullException>(() => license.SetLicense((string)null));
		}

		[Fact]
		public void RsaSignatureVerifierFlagsOnlyABadSignature()
		{
			byte[] message = new byte[] { 1, 2, 3, 4, 5 };
			using (RSACryptoServiceProvider rsa = new RSACryptoServiceProvider(1024))
			{
				RSAParameters key = rsa.ExportParameters(false);
				byte[] signature = rsa.SignData(message, "SHA1");
				RsaSignatureVerifier verifier = new RsaSignatureVerifier(key.Modulus, key.Exponent);

				VerificationSupervisor.SignatureInvalidFlag = 0;
				verifier.VerifySignature(message, signature);
				Assert.Equal(0, VerificationSupervisor.SignatureInvalidFlag);

				signature[signature.Length - 1] ^= 1;
				verifier.VerifySignature(message, signature);
				Assert.NotEqual(0, VerificationSupervisor.SignatureInvalidFlag);
			}
		}
	}
}
