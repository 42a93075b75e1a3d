/*
 * Tests the sign bit of a double, so -0.0 and sign-bit-set NaN count as negative.
 */
using System;
using System.Runtime.CompilerServices;

namespace CYSADEX.Services.OrdercodeService
{
    public static class DoubleExtension
    {
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsNegative(this double d) => BitConverter.DoubleToInt64Bits(d) < 0;
    }
}
