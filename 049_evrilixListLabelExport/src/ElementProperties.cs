using System.Runtime.InteropServices;

namespace evrilix.ListLabel.Export
{
    /// <summary>
    /// A line as the engine hands it over, laid out like RectProperties.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct LineProperties
    {
        public double left;
        public double top;
        public double right;
        public double bottom;
        public uint pageNo;
        public uint lineColor;
        public double lineWeight;
        public int lineType;
    }

    /// <summary>
    /// An ellipse with its outline and fill.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct OvalProperties
    {
        public double left;
        public double top;
        public double right;
        public double bottom;
        public uint pageNo;
        public uint lineColor;
        public double lineWeight;
        public int fillPattern;
        public uint foregroundFillPatternColor;
        public uint backgroundFillPatternColor;
    }

    /// <summary>
    /// The text of a paragraph (lines split by '\n') with its font, spacing and alignment.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct ParagraphProperties
    {
        [MarshalAs(UnmanagedType.LPWStr)]
        public string content;
        [MarshalAs(UnmanagedType.LPWStr)]
        public string fontName;
        public double fontSize;
        public uint fontColor;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fontBold;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fontItalic;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fontUnderline;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fontStrikeout;
        public int horizontalAlignment;
        public int verticalAlignment;
        public int rotation;
        public double lineSpacingInPt;
        public double lineSpacingInPtFromFontSize;
        [MarshalAs(UnmanagedType.Bool)]
        public bool autoModeForLineSpacing;
    }

    /// <summary>
    /// A picture file with its frame.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct ImageProperties
    {
        public double left;
        public double top;
        public double right;
        public double bottom;
        public uint pageNo;
        public double borderWeight;
        public uint borderColor;
        [MarshalAs(UnmanagedType.LPWStr)]
        public string fileName;
        [MarshalAs(UnmanagedType.Bool)]
        public bool isGauge;
    }
}
