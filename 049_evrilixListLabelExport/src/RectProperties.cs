/*
 * Flat record of one rectangle's position, page, per-side border types, weights and colours, fill
 * pattern and its two colours, margins, and row and column merge spans, laid out for exchange with
 * native code.
 */
using System.Runtime.InteropServices;

namespace evrilix.ListLabel.Export
{
    /// <summary>
    /// Sequential layout keeps fields in declaration order, so reordering or inserting fields
    /// changes the native memory layout.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct RectProperties
    {
        public double left;
        public double top;
        public double right;
        public double bottom;
        public uint pageNo;

        public int borderTypeLeft;
        public int borderTypeTop;
        public int borderTypeRight;
        public int borderTypeBottom;

        public double borderWeightLeft;
        public double borderWeightTop;
        public double borderWeightRight;
        public double borderWeightBottom;

        public int fillPattern;

        public uint borderColorLeft;
        public uint borderColorTop;
        public uint borderColorRight;
        public uint borderColorBottom;

        public uint foregroundFillPatternColor;
        public uint backgroundFillPatternColor;

        public double marginLeft;
        public double marginBottom;
        public double marginRight;
        public double marginTop;

        public int rowSpan;

        /// <summary>
        /// Marshalled as a 4-byte Win32 BOOL rather than one byte, like horizontalMerge below.
        /// </summary>
        [MarshalAs(UnmanagedType.Bool)]
        public bool verticalMerge;

        public int gridSpan;

        [MarshalAs(UnmanagedType.Bool)]
        public bool horizontalMerge;

        public int type;
    }
}
