using System.Security.Cryptography;

namespace Aspose.License.Cryptography
{
	/// <summary>
	/// Computes SHA-1 hashes, handed on to System.Security.Cryptography.SHA1.
	/// </summary>
	internal class Sha1Hasher
	{
		/// <summary>
		/// Returns the SHA-1 hash of the data.
		/// </summary>
		internal byte[] ComputeHash(byte[] data)
		{
			using (SHA1 sha1 = SHA1.Create())
				return sha1.ComputeHash(data);
		}
	}
}
