/*
 * Checks the static ByteArray helpers: Concat joins its arguments in order, returns an empty array
 * when given none and throws on a null part, while Equals compares only content and length.
 */
using System;
using Xunit;

namespace Valtatia.Utils.Tests
{
	public class ByteArrayTests
	{
		[Fact]
		public void ConcatJoinsArraysInOrder()
		{
			Assert.Equal(new byte[] { 1, 2, 3, 4, 5 }, ByteArray.Concat(new byte[] { 1, 2 }, new byte[] { 3, 4, 5 }));
			Assert.Empty(ByteArray.Concat());
			Assert.Throws<NullReferenceException>(() => ByteArray.Concat(new byte[] { 1 }, null));
		}

		[Fact]
		public void EqualsComparesContentAndRejectsNullsAndOtherLengths()
		{
			Assert.True(ByteArray.Equals(new byte[] { 1, 2 }, new byte[] { 1, 2 }));
			Assert.False(ByteArray.Equals(new byte[] { 1, 2 }, new byte[] { 1, 3 }));
			Assert.False(ByteArray.Equals(new byte[] { 1, 2 }, new byte[] { 1, 2, 3 }));
			Assert.False(ByteArray.Equals(null, new byte[0]));
			// Even two nulls are expected to compare unequal.
			Assert.False(ByteArray.Equals(null, null));
		}
	}
}
