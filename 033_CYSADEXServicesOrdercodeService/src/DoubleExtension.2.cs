/*
 * Tests a double's sign bit directly, so negative zero counts as negative.
 */
using System;
using System.Runtime.CompilerServices;

namespace CYSADEX.Services.OrdercodeService
{
    public static class DoubleExtension
    {
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsNegative(this double d)
        {
            // Its complement keeps only bit 63, the sign bit.
            const long value = unchecked((long) (((ulong) 1 << 63) - 1));
            return (BitConverter.DoubleToInt64Bits(d) & ~value) != 0;
        }
    }
}
