// Stand-in for List & Label 23 (evrilix.ListLabel23): the ListLabel component with its variables,
// fields, data source and auto-print settings. It renders no layout: Print writes what it was given
// (variables, fields and the rows of the data source) as plain text to the preview or file the
// caller names, and Design shows the same text as a preview.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;

namespace evrilix.ListLabel23
{
    /// <summary>The List &amp; Label component: holds the data of a job and runs it through its core.</summary>
    public class ListLabel : Component
    {
        private readonly LlCore _core;

        public ListLabel() : this(LlLanguage.Default) { }

        public ListLabel(LlLanguage language)
        {
            Language = language;
            Variables = new VariableCollection();
            Fields = new FieldCollection();
            ExportOptions = new ExportOptionCollection();
            IncrementalPreview = true;
            _core = new LlCore(this);
        }

        public LlLanguage Language { get; }

        /// <summary>The print-loop and option API of the engine.</summary>
        public LlCore Core => _core;

        public VariableCollection Variables { get; }

        public FieldCollection Fields { get; }

        public ExportOptionCollection ExportOptions { get; }

        /// <summary>The data that Print and Design list row by row: a DataTable, DataView, DataSet or list.</summary>
        public object DataSource { get; set; }

        /// <summary>The table of a DataSet data source to list.</summary>
        public string DataMember { get; set; }

        public string AutoProjectFile { get; set; }

        public LlPrintMode AutoDestination { get; set; }

        public bool AutoShowSelectFile { get; set; }

        public bool AutoShowPrintOptions { get; set; }

        /// <summary>Where a preview is shown instead of a preview window.</summary>
        public ListLabelPreviewControl PreviewControl { get; set; }

        public bool IncrementalPreview { get; set; }

        public bool NoParameterCheck { get; set; }

        /// <summary>The licence text the program hands in. It is kept as given; this stand-in checks no licence.</summary>
        public string LicensingInfo { get; set; }

        /// <summary>Whether variable and field names differ by case.</summary>
        public bool VarsCaseSensitive
        {
            get => Variables.CaseSensitive;
            set
            {
                Variables.CaseSensitive = value;
                Fields.CaseSensitive = value;
            }
        }

        /// <summary>
        /// Runs a whole job: a page with the variables, then one table row per row of DataSource,
        /// written to the preview (PreviewControl or a preview window) or to the export file.
        /// </summary>
        public void Print(LlProject project, string projectFile, bool showFileSelect, LlPrintMode printMode,
            LlBoxType boxType, string dialogTitle, bool showPrintOptions, string tempPath)
        {
            string previewFile = Guid.NewGuid().ToString() + ".ll";
            bool preview = (printMode & LlPrintMode.Preview) != 0;
            if (!string.IsNullOrEmpty(tempPath))
                _core.LlPreviewSetTempPath(tempPath);
            _core.LlSetOptionString(LlOptionString.PreviewFilename, previewFile);
            _core.LlPrintWithBoxStart(project, projectFile, printMode, boxType, IntPtr.Zero, dialogTitle);
            if (showPrintOptions)
                _core.LlPrintOptionsDialog(IntPtr.Zero, dialogTitle);
            PrintData();
            string output = _core.LlPrintEnd(0) == 0 ? _core.LastOutputFile : null;
            if (preview && output != null)
            {
                string folder = System.IO.Path.GetDirectoryName(output);
                string name = System.IO.Path.GetFileName(output);
                if (PreviewControl != null)
                    PreviewControl.ShowText(System.IO.File.ReadAllText(output));
                else
                    _core.LlPreviewDisplay(name, folder, IntPtr.Zero);
                _core.LlPreviewDeleteFiles(name, folder);
            }
        }

        /// <summary>Shows the data the designer would offer (variables and the rows of DataSource) as a preview.</summary>
        public void Design()
        {
            var job = new LlTextJob(AutoProjectFile, "Design", null);
            job.WriteVariables(Variables);
            foreach (var row in DataRows())
            {
                Fields.Clear();
                foreach (var pair in row)
                    Fields.Add(pair.Key, pair.Value);
                job.WriteFields(Fields);
            }
            if (PreviewControl != null)
                PreviewControl.ShowText(job.ToString());
            else
                LlPreviewForm.Show("Design", job.ToString());
        }

        private void PrintData()
        {
            while (!_core.LlPrint()) { }
            foreach (var row in DataRows())
            {
                Fields.Clear();
                foreach (var pair in row)
                    Fields.Add(pair.Key, pair.Value);
                while (_core.LlPrintFields() == LL_Warning.LL_WRN_REPEAT_DATA)
                    _core.LlPrint();
            }
            while (_core.LlPrintFieldsEnd() == LL_Warning.LL_WRN_REPEAT_DATA) { }
        }

        /// <summary>The rows of DataSource as name/value pairs.</summary>
        private IEnumerable<List<KeyValuePair<string, object>>> DataRows()
        {
            object source = DataSource;
            if (source is DataSet set)
                source = string.IsNullOrEmpty(DataMember) ? (set.Tables.Count > 0 ? set.Tables[0] : null) : set.Tables[DataMember];
            if (source is DataTable table)
                source = table.DefaultView;
            if (source is DataView view)
            {
                foreach (DataRowView rowView in view)
                    yield return rowView.Row.Table.Columns.Cast<DataColumn>()
                        .Select(c => new KeyValuePair<string, object>(FieldCollection.FieldName(rowView.Row.Table, c), rowView.Row[c])).ToList();
                yield break;
            }
            if (source is IEnumerable items && !(source is string))
            {
                foreach (object item in items)
                {
                    if (item == null) continue;
                    yield return TypeDescriptor.GetProperties(item).Cast<PropertyDescriptor>()
                        .Select(p => new KeyValuePair<string, object>(p.Name, p.GetValue(item))).ToList();
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _core.Close();
            base.Dispose(disposing);
        }
    }

    /// <summary>Named values handed to the engine, kept in the order they were first added.</summary>
    public abstract class LlDataCollection : IEnumerable<KeyValuePair<string, object>>
    {
        private readonly List<string> _order = new List<string>();
        private Dictionary<string, object> _values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        internal bool CaseSensitive
        {
            get => _values.Comparer == StringComparer.Ordinal;
            set
            {
                _values = new Dictionary<string, object>(_values, value ? StringComparer.Ordinal : StringComparer.OrdinalIgnoreCase);
            }
        }

        /// <summary>Adds a value, or replaces the value of a name already added.</summary>
        public void Add(string name, object value)
        {
            if (string.IsNullOrEmpty(name))
                throw new ListLabelException("A variable or field needs a name.");
            if (!_values.ContainsKey(name))
                _order.Add(name);
            _values[name] = value;
        }

        public void Add(string name, object value, LlFieldType fieldType) => Add(name, value);

        public bool Contains(string name) => _values.ContainsKey(name);

        public object this[string name] => _values.TryGetValue(name, out object value) ? value : null;

        public int Count => _values.Count;

        public void Clear()
        {
            _order.Clear();
            _values.Clear();
        }

        /// <summary>The value as the engine prints it.</summary>
        internal string GetText(string name) => Contains(name) ? LlTextJob.Format(_values[name]) : null;

        public IEnumerator<KeyValuePair<string, object>> GetEnumerator()
        {
            foreach (string name in _order)
                if (_values.TryGetValue(name, out object value))
                    yield return new KeyValuePair<string, object>(name, value);
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>The variables of a job: values that stand once per page.</summary>
    public class VariableCollection : LlDataCollection
    {
    }

    /// <summary>The fields of a job: the values of the current table row.</summary>
    public class FieldCollection : LlDataCollection
    {
        /// <summary>Adds every column of the row as a field named "Table.Column" (or "Column" when the table has no name).</summary>
        public void AddFromDataRow(DataRow row)
        {
            if (row == null)
                throw new ArgumentNullException(nameof(row));
            foreach (DataColumn column in row.Table.Columns)
                Add(FieldName(row.Table, column), row[column]);
        }

        internal static string FieldName(DataTable table, DataColumn column) =>
            string.IsNullOrEmpty(table.TableName) ? column.ColumnName : table.TableName + "." + column.ColumnName;
    }

    /// <summary>Options handed to the export modules.</summary>
    public class ExportOptionCollection
    {
        private readonly Dictionary<LlExportOption, string> _options = new Dictionary<LlExportOption, string>();

        public void Add(LlExportOption option, string value) => _options[option] = value;

        public string this[LlExportOption option] => _options.TryGetValue(option, out string value) ? value : null;

        public void Clear() => _options.Clear();
    }
}
