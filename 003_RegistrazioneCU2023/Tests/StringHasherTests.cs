using Xunit;

namespace RegistrazioneCU2023.Tests
{
	public class StringHasherTests
	{
		[Theory]
		[InlineData(null, 2166136261u)]   // FNV-1a 32-bit offset basis
		[InlineData("a", 0xE40C292Cu)]    // published FNV-1a 32-bit value of "a" (3826002220)
		public void ComputeStringHash_GivesFnv1a32(string input, uint expected)
		{
			Assert.Equal(expected, StringHasher.ComputeStringHash(input));
		}
	}
}
