using System;
using System.IO;

namespace Aspose.License.Hackers
{
    /// <summary>
    /// Holds the expected encoded message that the decrypted signature is compared with.
    /// </summary>
    class SmartComparator1
    {
        private byte[] mDecrypted;
        private int[] mBuffer1Int = new int[0];
        internal bool DummyField1 = false;

        internal SmartComparator1(byte[] decrypted)
        {
            this.mDecrypted = decrypted;
        }

        /// <summary>
        /// A signature longer than the encoded message can't be valid.
        /// </summary>
        internal void DummyMethod1(int signatureLength, int encodedLength, bool dummyParam)
        {
            if (signatureLength > encodedLength)
                VerificationSupervisor.SignatureInvalidFlag = 2;
            DummyField1 = dummyParam;
        }

        /// <summary>
        /// Takes the expected encoded message; the buffer holds the decrypted signature, which
        /// can't be longer than it.
        /// </summary>
        internal void AddBuffer1(MemoryStream buffer1, byte[] encoded, int signatureLength)
        {
            if (buffer1.Length > encoded.Length)
                VerificationSupervisor.SignatureInvalidFlag = 3;
            mBuffer1Int = new int[encoded.Length];
            Array.Copy(encoded, mBuffer1Int, encoded.Length);
        }

        internal int[] Buffer1Int
        {
            get { return mBuffer1Int; }
        }
    }
}
