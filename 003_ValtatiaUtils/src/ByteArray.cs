using System;

namespace Valtatia.Utils
{
	/// <summary>
	/// Byte arrays utilities.
	/// </summary>
	public static class ByteArray
	{
		/// <summary>
		/// Combines any number of byte arrays into a single one.
		/// </summary>
		/// <param name="aabytArrays">Byte arrays</param>
		/// <returns>A combination of byte arrays</returns>
		public static byte[] Concat(params byte[][] aabytArrays)
		{
			int intLen = 0;
			int intCopyPos = 0;

			// Every element must be non-null, or reading its Length throws. With no arrays at all
			// the result is an empty array.
			foreach (byte[] abytArray in aabytArrays)
			{
				intLen += abytArray.Length;
			}

			byte[] abytOutput = new byte[intLen];

			foreach (byte[] abytArray in aabytArrays)
			{
				// Each array is copied at the running offset. For example, arrays of lengths 2 and
				// 3 land at positions 0 and 2 of a 5-byte result.
				Array.Copy(abytArray, 0, abytOutput, intCopyPos, abytArray.Length);
				intCopyPos += abytArray.Length;
			}
			return abytOutput;
		}

		/// <summary>
		/// Compares two byte arrays for byte-by-byte equality.
		/// </summary>
		/// <param name="abytLeft">Byte array.</param>
		/// <param name="abytRight">Byte array.</param>
		/// <returns>True if both arrays are not null and have same content.</returns>
		public static bool Equals(byte[] abytLeft, byte[] abytRight)
		{
			// Two null arguments compare as not equal, and so do arrays of different lengths.
			if (abytLeft == null || abytRight == null || abytLeft.Length != abytRight.Length)
			{
				return false;
			}

			for (int intInd = 0; intInd < abytLeft.Length; intInd++)
			{
				// The loop returns at the first differing byte, so the running time depends on
				// where the arrays differ.
				if (abytLeft[intInd] != abytRight[intInd])
				{
					return false;
				}
			}
			return true;
		}
	}
}
