/*
 * Compares the bytes buffered in a SmartComparator2's Buffer2Stream with its Comparator1's
 * Buffer1Int values, and records any mismatch in VerificationSupervisor.
 */
using System;

namespace Aspose.License.Hackers
{
    class SmartComparator3
    {
        private SmartComparator2 mComparator2;

        internal SmartComparator3(SmartComparator2 comparator2)
        {
            this.mComparator2 = comparator2;
        }

        /// <summary>
        /// Result has one slot per stream byte. Slot 0 first holds dummyParam1 + dummyParam2, and
        /// the loop overwrites it when the stream has data. An empty stream gives a zero-length
        /// array, so the write to Result[0] throws.
        /// </summary>
        internal Int32[] PerformComparison2(uint dummyParam1, uint dummyParam2)
        {
            int[] Result = new int[this.mComparator2.Buffer2Stream.Length];
            Result[0] = (int)(dummyParam1 + dummyParam2);
            if (this.mComparator2.Buffer2Stream.Length > 0 && this.mComparator2.Buffer2Stream.CanRead)
            {
                // Only the first Length/2 + 1 bytes are compared: 10 bytes gives indices 0 through
                // 5.
                int iterateNum = (int)this.mComparator2.Buffer2Stream.Length / 2 + 1;
                Byte[] byteArray = this.mComparator2.Buffer2Stream.ToArray();
                for (int i = 0; i < iterateNum; i++)
                {
                    if (byteArray[i] != (byte)this.mComparator2.Comparator1.Buffer1Int[i])
                    {
                        VerificationSupervisor.SignatureInvalidFlag = 150;
                    }

                    Result[i] = byteArray[i];
                }
                // This flag is cleared only when the comparison loop has run.
                VerificationSupervisor.MethodCalledFlag2 = false;
            }

            return (Result);
        }

        internal SmartComparator2 Comparator2
        {
            get { return (mComparator2); }
            set { mComparator2 = value; }
        }
    }

}
