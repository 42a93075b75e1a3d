// Stand-in for List & Label 23 (evrilix.ListLabel23): the plain-text rendering of a job. In place
// of a laid-out page, a job is a text that lists each page's variables and each table row's fields.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace evrilix.ListLabel23
{
    internal sealed class LlTextJob
    {
        /// <summary>The line that starts each page; LlStgsysGetPageCount counts these.</summary>
        internal const string PageMarker = "=== Page ";

        private readonly StringBuilder _text = new StringBuilder();
        private int _pages;

        internal LlTextJob(string projectFile, string mode, string title)
        {
            ProjectFile = projectFile;
            _text.AppendLine("List & Label stand-in output (" + mode + ")");
            _text.AppendLine("Project: " + projectFile);
            if (!string.IsNullOrEmpty(title))
                _text.AppendLine("Title: " + title);
        }

        internal string ProjectFile { get; }

        internal void WritePage(IEnumerable<KeyValuePair<string, object>> variables)
        {
            _pages++;
            _text.AppendLine(PageMarker + _pages.ToString(CultureInfo.InvariantCulture) + " ===");
            WriteVariables(variables);
        }

        internal void WriteVariables(IEnumerable<KeyValuePair<string, object>> variables)
        {
            _text.AppendLine("[Variables]");
            foreach (var pair in variables)
                _text.AppendLine(pair.Key + " = " + Format(pair.Value));
        }

        internal void WriteFields(IEnumerable<KeyValuePair<string, object>> fields, IEnumerable<string> objects)
        {
            string target = objects == null ? string.Empty : string.Join(", ", objects);
            _text.AppendLine("[Row" + (target.Length > 0 ? " " + target : string.Empty) + "]");
            foreach (var pair in fields)
                _text.AppendLine("  " + pair.Key + " = " + Format(pair.Value));
        }

        internal void WriteFields(IEnumerable<KeyValuePair<string, object>> fields) => WriteFields(fields, null);

        internal void WriteChartRow(IEnumerable<KeyValuePair<string, object>> fields, LlDeclareChartRow rowType)
        {
            _text.AppendLine("[Chart row " + rowType + "]");
            foreach (var pair in fields)
                _text.AppendLine("  " + pair.Key + " = " + Format(pair.Value));
        }

        /// <summary>A value as the engine prints it: numbers and dates in the current culture, null as empty.</summary>
        internal static string Format(object value)
        {
            if (value == null || value is DBNull)
                return string.Empty;
            if (value is System.Drawing.Image image)
                return "[image " + image.Width + "x" + image.Height + "]";
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        internal static int CountPages(string text) =>
            text.Split('\n').Count(line => line.StartsWith(PageMarker, StringComparison.Ordinal));

        public override string ToString() => _text.ToString();
    }
}
