/*
 * Implements the PKCS #1 v1.5 signature-verification steps over byte arrays. OS2IP strips leading
 * zero bytes, RSAVP1 applies the public key through Rsa, I2OSP left-pads the result to the modulus
 * byte length, and EncodeV15 builds the expected encoded message from the message hash. VerifyV15
 * chains these steps and passes the recovered and expected bytes to the comparator classes. Failed
 * checks set VerificationSupervisor.SignatureInvalidFlag instead of throwing.
 */
using Aspose.License.Cryptography;
using System;
using System.IO;
using System.Security.Cryptography;

namespace Aspose.License.Hackers
{
    /// <summary>
    /// Performs primitive PKCS #1 cryptographic operations (verifying).
    /// </summary>
    class Pkcs1
    {
        /// <summary>
        /// Returns x itself when its first byte is nonzero, otherwise a copy starting at the first
        /// nonzero byte. For example, {0,0,5,7} gives {5,7}, and an all-zero array keeps only its
        /// last byte. An empty array throws, because the do body reads x[0] before the length is
        /// tested.
        /// </summary>
        internal static Byte[] OS2IP(Byte[] x)
        {
            int index = 0;
            byte[] x1;
            int index1;
            do
            {
                x1 = x;
                index1 = index++;
            } while (x1[index1] == 0 && index < x.Length);
            // The loop stops one past the first nonzero byte (index 3 for {0,0,5,7}), so stepping
            // back gives its position.
            --index;
            if (index > 0)
            {
                Byte[] containingOS2IP = new Byte[x.Length - index];
                System.Buffer.BlockCopy(x, index, containingOS2IP, 0, containingOS2IP.Length);
                return containingOS2IP;
            }

            return x;
        }

        /// <summary>
        /// Right-aligns x in a zero-filled array of size bytes, so {5,7} with size 4 gives
        /// {0,0,5,7}. If x is longer than size, the destination offset is negative and BlockCopy
        /// throws.
        /// </summary>
        internal static Byte[] I2OSP(Byte[] x, Int32 size)
        {
            Byte[] array = new Byte[size];
            System.Buffer.BlockCopy(x, 0, array, array.Length - x.Length, x.Length);
            return array;
        }

        /// <summary>
        /// The verification primitive is s^e mod n, which is the computation done by Rsa.Encrypt.
        /// </summary>
        internal static Byte[] RSAVP1(Rsa rsa, Byte[] s)
        {
            return rsa.Encrypt(s);
        }

        /// <summary>
        /// Basic cryptographic operation to verify.
        /// </summary>
        /// <param name="keyModulus"></param>
        /// <param name="keyExponent"></param>
        /// <param name="message"></param>
        /// <param name="signature"></param>
        internal static void VerifyV15(byte[] keyModulus, byte[] keyExponent, byte[] message, byte[] signature)
        {
            // Error checking
            if (signature.Length != keyModulus.Length)
            {
                // A length mismatch only records the flag, and verification goes on.
                VerificationSupervisor.SignatureInvalidFlag = 1;
            }

            // Step 1
            byte[] signatureBigInt = OS2IP(signature);

            // Step 2b
            Rsa rsa = new Rsa(keyModulus, keyExponent);
            // Raises the signature, stripped of leading zeros, to the public exponent to recover
            // the encoded message.
            byte[] decrypted = RSAVP1(rsa, signatureBigInt);

            // Step 3
            byte[] EM_ = I2OSP(decrypted, rsa.Modulus.BitCount() / 8);

            // The expected encoding uses the same length as EM_, which is the modulus bit count
            // integer-divided by 8 (1024 bits gives 128 bytes).
            byte[] EM = EncodeV15(message, EM_.Length);

            SmartComparator1 comparator1 = new SmartComparator1(decrypted);
            comparator1.DummyMethod1(signatureBigInt.Length, EM.Length, false);
            MemoryStream Buffer1 = new MemoryStream();
            Buffer1.Write(decrypted, 0, decrypted.Length);
            comparator1.AddBuffer1(Buffer1, EM, signatureBigInt.Length);
            if (comparator1.DummyField1)
            {
                signatureBigInt[0] = 0;
                signatureBigInt[1] = 17;
            }

            SmartComparator2 comparator2 = new SmartComparator2(comparator1, EM_, true, comparator1.DummyField1);
            int[] ints = new int[decrypted.Length];
            Array.Copy(decrypted, 0, ints, 0, decrypted.Length);
            comparator2.AddComparator1(ints, comparator1);
            comparator2.PassControlToComparator3(null, true);
            comparator2.PerformComparison1(true);

            comparator1.DummyField1 = true;

            const string DummyParam = "1234567890ABCDEF";
            comparator2.PassControlToComparator3(DummyParam, false);
            comparator2.DummyMethod2(decrypted, "Aspose.Words");
        }

        /// <summary>
        /// Builds 0x00 0x01, then padLen bytes of 0xFF, then 0x00, then the ASN1_for_SHA1 bytes
        /// followed by the hash. The result is exactly emLength bytes long: 3 fixed bytes plus
        /// padLen plus the stream length.
        /// </summary>
        internal static byte[] EncodeV15(byte[] message, int emLength)
        {
            Aspose.License.Cryptography.Sha1Hasher h1 = new Aspose.License.Cryptography.Sha1Hasher();
            Byte[] hash = h1.ComputeHash(message);

            MemoryStream stream = new MemoryStream();

            Byte[] ASN1_for_SHA1 = new Byte[]{0x30, 0x21, 0x30, 0x9, 0x06, 0x05, 0x2b, 0x0e,
                    0x03, 0x02, 0x1a, 0x05, 0x00, 0x04, 0x14};

            stream.Write(ASN1_for_SHA1, 0, ASN1_for_SHA1.Length);
            stream.Write(hash, 0, hash.Length);

            // The 11 bytes are the 3 fixed bytes plus at least 8 padding bytes. A shorter emLength
            // only sets the flag. If padLen then comes out zero or negative, no 0xFF bytes are
            // written.
            if (emLength < stream.Length + 11)
            {
                VerificationSupervisor.SignatureInvalidFlag = 11;
            }

            MemoryStream ms = new MemoryStream();

            ms.WriteByte(0x00);
            ms.WriteByte(0x01);
            // For example, with emLength 128 and 35 bytes in stream, padLen is 128 - 35 - 3 = 90.
            int padLen = emLength - (int)stream.Length - 3;
            for (int i = 0; i < padLen; ++i)
            {
                ms.WriteByte(0xff);
            }

            ms.WriteByte(0x00);

            stream.WriteTo(ms);
            return ms.ToArray();
        }
    }
}
