using System.IO;

namespace Aspose.License.Hackers
{
    /// <summary>
    /// Holds the decrypted signature, padded to the modulus length, and compares it with the
    /// expected encoding: SmartComparator3 checks the first half, PerformComparison1 the rest.
    /// </summary>
    class SmartComparator2
    {
        private SmartComparator1 mComparator1;
        private MemoryStream mBuffer2Stream = new MemoryStream();

        internal SmartComparator2(SmartComparator1 comparator1, byte[] decryptedPadded, bool dummyParam1, bool dummyParam2)
        {
            this.mComparator1 = comparator1;
            mBuffer2Stream.Write(decryptedPadded, 0, decryptedPadded.Length);
        }

        /// <summary>
        /// Joins the comparator; the unpadded decrypted signature can't be longer than the padded one.
        /// </summary>
        internal void AddComparator1(int[] decrypted, SmartComparator1 comparator1)
        {
            this.mComparator1 = comparator1;
            if (decrypted.Length > mBuffer2Stream.Length)
                VerificationSupervisor.SignatureInvalidFlag = 4;
        }

        /// <summary>
        /// Lets SmartComparator3 compare the first half once; later calls do nothing.
        /// </summary>
        internal void PassControlToComparator3(string dummyParam, bool compare)
        {
            if (!compare)
                return;
            VerificationSupervisor.MethodCalledFlag2 = true;
            new SmartComparator3(this).PerformComparison2(0, 0);
        }

        /// <summary>
        /// Compares the lengths and the bytes past the half that SmartComparator3 covers.
        /// </summary>
        internal void PerformComparison1(bool dummyParam)
        {
            byte[] bytes = mBuffer2Stream.ToArray();
            int[] expected = mComparator1.Buffer1Int;
            if (bytes.Length != expected.Length)
            {
                VerificationSupervisor.SignatureInvalidFlag = 5;
                return;
            }
            for (int i = bytes.Length / 2 + 1; i < bytes.Length; i++)
            {
                if (bytes[i] != (byte)expected[i])
                    VerificationSupervisor.SignatureInvalidFlag = 6;
            }
        }

        /// <summary>
        /// Wipes the held copy of the decrypted signature.
        /// </summary>
        internal void DummyMethod2(byte[] decrypted, string dummyParam)
        {
            mBuffer2Stream.SetLength(0);
        }

        internal MemoryStream Buffer2Stream
        {
            get { return mBuffer2Stream; }
        }

        internal SmartComparator1 Comparator1
        {
            get { return mComparator1; }
        }
    }
}
