using System.Security.Cryptography;

namespace Aspose.License.Hackers
{
    /// <summary>
    /// Decrypts the input data using the RSA public key
    /// and verifies if the message corresponds to the signature.
    /// </summary>
    class RsaSignatureVerifier
    {
        // The RSA modulus of the public key.
        private byte[] mModulus;
        // The RSA exponent of the public key.
        private byte[] mExponent;

        /// <summary>
        /// Initializes a new instance of the <see cref="RsaSignatureVerifier"/> class.
        /// </summary>
        /// <param name="modulus">The modulus of the public key.</param>
        /// <param name="exponent">The exponent of the public key.</param>
        internal RsaSignatureVerifier(byte[] modulus, byte[] exponent)
        {
            this.mModulus = modulus;
            this.mExponent = exponent;
        }

        /// <summary>
        /// Verifies the signature.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="signature">The signature.</param>
        internal void VerifySignature(byte[] message, byte[] signature)
        {
            Pkcs1.VerifyV15(this.mModulus, this.mExponent, message, signature);
        }
    }
}
