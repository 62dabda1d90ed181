/*
 * Holds an RSA public key as a BigInteger modulus and exponent, and performs the raw modular
 * exponentiation that Pkcs1.RSAVP1 uses for verification.
 */
using Aspose.License.Cryptography;

namespace Aspose.License.Hackers
{
    internal class Rsa
    {
        internal BigInteger mModulus;
        internal BigInteger mExponent;
        internal Rsa(byte[] modulusBytes, byte[] exponentBytes)
        {
            mModulus = new BigInteger(modulusBytes);
            mExponent = new BigInteger(exponentBytes);
        }

        /// <summary>
        /// Computes input^exponent mod modulus. Pkcs1 passes the result through I2OSP to pad it to
        /// the modulus length, and both intermediate BigIntegers are cleared once their bytes are
        /// taken.
        /// </summary>
        internal byte[] Encrypt(byte[] inputBytes)
        {
            BigInteger InputBytes1 = new BigInteger(inputBytes);
            BigInteger state = InputBytes1.ModPow(mExponent, mModulus);
            byte[] result = state.GetBytes();

            InputBytes1.Clear();
            state.Clear();

            return (result);
        }

        internal BigInteger Modulus
        {
            get
            {
                return mModulus;
            }
        }

        internal BigInteger Exponent
        {
            get
            {
                return mExponent;
            }
        }
    }
}
