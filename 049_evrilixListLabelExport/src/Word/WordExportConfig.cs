/*
 * Holds the state of one export job: the target document, the page being filled, the progress
 * window and its section id, the scaling percentages, and the text frames and tables kept by
 * integer id with their counters. The constructor stores the debug flag and passes the same flag
 * to the trace listener. That listener cannot be replaced afterwards because its property has no
 * setter.
 */
using System.Collections.Generic;
using evrilix.ListLabel.Export.Helper;

namespace evrilix.ListLabel.Export.Word
{
    /// <summary>
    /// The state of one export job between JobOpen and JobClose.
    /// </summary>
    public class WordExportConfig
    {
        internal bool _debug;

        public WordExportConfig(bool debug)
        {
            _debug = debug;
            ExportTraceListener = new ExportTraceListener(debug);
        }

        public ExportTraceListener ExportTraceListener { get; }
        public WordDocument Document { get; set; }
        /// <summary>
        /// A blank page exists from construction, so content can be appended before any page is
        /// assigned.
        /// </summary>
        public WordPage CurrentWordPage { get; set; } = new WordPage();
        public ILlProgressManager ProgressManager { get; set; }
        public int ProgressManagerId;
        public double ScalingPercentageWidth { get; set; } = 100;
        public double ScalingPercentageHeight { get; set; } = 100;

        public int TextAreaCount;
        public Dictionary<int, WordTextArea> TextAreas { get; } = new Dictionary<int, WordTextArea>();

        public int TableCount;
        public Dictionary<int, WordTable> Tables { get; } = new Dictionary<int, WordTable>();
        public Dictionary<string, int> LastTableIds { get; } = new Dictionary<string, int>();
        public Dictionary<int, int> LastSequenceID { get; } = new Dictionary<int, int>();
        public WordTableCell LastTableCell { get; set; }
        /// <summary>
        /// Each uint key maps every cell to a pair of doubles.
        /// </summary>
        public Dictionary<uint, Dictionary<WordTableCell, KeyValuePair<double, double>>> Cells { get; } = new Dictionary<uint, Dictionary<WordTableCell, KeyValuePair<double, double>>>();
        public List<double> CellCoordinates { get; } = new List<double>();
        public bool MarginSubstracted { get; set; }
        public bool BorderSubstracted { get; set; }

        /// <summary>The lines queued by AddLineProperty for the next WriteLineProperties, with their scaling factors.</summary>
        public List<KeyValuePair<string, double>> linePropertiesDictionary = new List<KeyValuePair<string, double>>();
    }
}
