namespace Aspose.License.Cryptography
{
	/// <summary>
	/// An unsigned big integer read from and written to big-endian bytes, for the RSA operation.
	/// The arithmetic is handed on to System.Numerics.BigInteger.
	/// </summary>
	internal class BigInteger
	{
		private System.Numerics.BigInteger mValue;

		private BigInteger(System.Numerics.BigInteger value)
		{
			mValue = value;
		}

		/// <summary>
		/// Reads the bytes as an unsigned big-endian number.
		/// </summary>
		internal BigInteger(byte[] bytes)
		{
			// System.Numerics reads little-endian two's complement, so the bytes are reversed
			// and a zero byte keeps the number positive.
			byte[] little = new byte[bytes.Length + 1];
			for (int i = 0; i < bytes.Length; i++)
				little[i] = bytes[bytes.Length - 1 - i];
			mValue = new System.Numerics.BigInteger(little);
		}

		/// <summary>
		/// Returns this number to the power exponent, modulo modulus.
		/// </summary>
		internal BigInteger ModPow(BigInteger exponent, BigInteger modulus)
		{
			return new BigInteger(System.Numerics.BigInteger.ModPow(mValue, exponent.mValue, modulus.mValue));
		}

		/// <summary>
		/// Returns the number as big-endian bytes with no leading zero bytes.
		/// </summary>
		internal byte[] GetBytes()
		{
			byte[] little = mValue.ToByteArray();
			int length = little.Length;
			while (length > 1 && little[length - 1] == 0)
				length--;
			byte[] big = new byte[length];
			for (int i = 0; i < length; i++)
				big[i] = little[length - 1 - i];
			return big;
		}

		/// <summary>
		/// Sets the number to zero.
		/// </summary>
		internal void Clear()
		{
			mValue = System.Numerics.BigInteger.Zero;
		}

		/// <summary>
		/// Returns the count of bits up to the highest set bit.
		/// </summary>
		internal int BitCount()
		{
			int bits = 0;
			for (System.Numerics.BigInteger v = mValue; v > 0; v >>= 1)
				bits++;
			return bits;
		}
	}
}
