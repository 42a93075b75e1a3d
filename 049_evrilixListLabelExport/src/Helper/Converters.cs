using System;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Xml;

namespace evrilix.ListLabel.Export.Helper
{
    /// <summary>
    /// A colour as the six hex digits Word writes ("RRGGBB"); black until set.
    /// </summary>
    public class HexColor
    {
        public HexColor() { }

        public HexColor(Color color)
        {
            Set(color.R, color.G, color.B);
        }

        public byte R { get; private set; }
        public byte G { get; private set; }
        public byte B { get; private set; }

        public void Set(byte r, byte g, byte b)
        {
            R = r;
            G = g;
            B = b;
        }

        public override string ToString() => R.ToString("X2") + G.ToString("X2") + B.ToString("X2");
    }

    public static class UnitConverter
    {
        public static double PointToMM(double points) => points * 25.4 / 72.0;

        /// <summary>Millimetres to twentieths of a point.</summary>
        public static double MillimeterToDxa(double millimeters) => millimeters * 1440.0 / 25.4;

        public static double RoundToCeiling(double value) => Math.Ceiling(value);
    }

    public static class WordConverter
    {
        /// <summary>Millimetres to English Metric Units (36000 a millimetre).</summary>
        public static double ConvertToEMUS(double millimeters) => millimeters * 36000.0;

        /// <summary>The engine's thousandths of a millimetre to twentieths of a point.</summary>
        public static double ConvertToWordCoordinates(double value) => Math.Round(UnitConverter.MillimeterToDxa(value / 1000.0));

        public static string RemoveInvalidXmlChars(string text) => new string(text.Where(XmlConvert.IsXmlChar).ToArray());

        /// <summary>EMUs to points, as VML styles take them.</summary>
        public static string Points(double emus) => (emus / 12700.0).ToString("0.##", System.Globalization.CultureInfo.InvariantCulture) + "pt";
    }

    /// <summary>
    /// Measures a font: the space its family keeps between lines beyond its ascent and descent.
    /// </summary>
    public class FontInformation
    {
        public FontInformation(Font font)
        {
            FontFamily family = font.FontFamily;
            int designUnits = family.GetLineSpacing(font.Style) - family.GetCellAscent(font.Style) - family.GetCellDescent(font.Style);
            ExternalLeadingPoint = font.SizeInPoints * designUnits / family.GetEmHeight(font.Style);
        }

        public double ExternalLeadingPoint { get; }
    }

    /// <summary>
    /// The job's trace: written through System.Diagnostics.Trace when the job is opened with debug on.
    /// </summary>
    public sealed class ExportTraceListener : IDisposable
    {
        private readonly bool _debug;

        public ExportTraceListener(bool debug)
        {
            _debug = debug;
        }

        public void WriteLine(object line, bool timeStamp = true)
        {
            if (_debug)
                Trace.WriteLine((timeStamp ? DateTime.Now.ToString("HH:mm:ss.fff ") : "") + line);
        }

        public void Dispose()
        {
            if (_debug)
                Trace.Flush();
        }
    }
}
