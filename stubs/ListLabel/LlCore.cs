// Stand-in for List & Label 23 (evrilix.ListLabel23): LlCore, the engine's print-loop and option API.
// A job is rendered as plain text (see LlTextJob): LlPrint writes a page with the variables,
// LlPrintFields a table row with the fields, LlPrintEnd writes the text to the preview file or
// to the export file the options name. No layout is read and nothing is sent to a printer.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace evrilix.ListLabel23
{
    public partial class LlCore
    {
        private readonly ListLabel _owner;
        private readonly Dictionary<int, int> _options = new Dictionary<int, int>();
        private readonly Dictionary<int, string> _optionStrings = new Dictionary<int, string>();
        private readonly Dictionary<int, string> _printOptionStrings = new Dictionary<int, string>();
        private readonly Dictionary<string, string> _extensionParameters = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, bool> _enabledObjects = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
        private string _previewTempPath;
        private LlTextJob _job;
        private LlPrintMode _printMode;

        internal LlCore(ListLabel owner)
        {
            _owner = owner;
        }

        /// <summary>The fields of the component that owns this core.</summary>
        public FieldCollection Fields => _owner.Fields;

        /// <summary>The file the last job was written to.</summary>
        internal string LastOutputFile { get; private set; }

        public int LlSetOption(LlOption option, int value)
        {
            _options[(int)option] = value;
            return 0;
        }

        public int LlGetOption(LlOption option) => _options.TryGetValue((int)option, out int value) ? value : 0;

        public int LlSetOptionString(LlOptionString option, string value)
        {
            _optionStrings[(int)option] = value;
            return 0;
        }

        public string LlGetOptionString(LlOptionString option) => _optionStrings.TryGetValue((int)option, out string value) ? value : string.Empty;

        /// <summary>Defines a variable with its contents as text.</summary>
        public int LlDefineVariableExt(string name, string contents, LlFieldType fieldType)
        {
            _owner.Variables.Add(name, contents);
            return 0;
        }

        /// <summary>The contents of a defined variable as the engine prints it, or an empty string.</summary>
        public string LlGetVariableContents(string name) => _owner.Variables.GetText(name) ?? string.Empty;

        public int LlXSetParameter(LlExtensionType extensionType, string extensionName, string key, string value)
        {
            _extensionParameters[extensionName + "|" + key] = value;
            return 0;
        }

        public string LlXGetParameter(LlExtensionType extensionType, string extensionName, string key) =>
            _extensionParameters.TryGetValue(extensionName + "|" + key, out string value) ? value : null;

        public int LlPreviewSetTempPath(string path)
        {
            _previewTempPath = path;
            return 0;
        }

        public int LlPrintStart(LlProject project, string projectFile, LlPrintMode printMode) =>
            LlPrintWithBoxStart(project, projectFile, printMode, LlBoxType.None, IntPtr.Zero, null);

        /// <summary>Opens a print job on the project file. Preview jobs go to a preview file, export jobs to the chosen format.</summary>
        public int LlPrintWithBoxStart(LlProject project, string projectFile, LlPrintMode printMode, LlBoxType boxType, IntPtr parentHandle, string title)
        {
            if (_job != null)
                throw new LL_InvalidOperation_Exception("A print job is already running.");
            _printMode = printMode;
            _printOptionStrings.Remove((int)LlPrintOptionString.Export);
            _enabledObjects.Clear();
            _job = new LlTextJob(projectFile, (printMode & LlPrintMode.Preview) != 0 ? "Preview" : "Export", title);
            return 0;
        }

        /// <summary>Copies the printer setup of the job from the file (Restore): lines "Name=Value" of job options.</summary>
        public int LlPrintCopyPrinterConfiguration(string fileName, LlPrinterConfiguration direction)
        {
            if (direction == LlPrinterConfiguration.Save)
            {
                File.WriteAllLines(fileName, _printOptionStrings.Select(p => ((LlPrintOptionString)p.Key) + "=" + p.Value));
                return 0;
            }
            if (!File.Exists(fileName))
                return -1;
            foreach (string line in File.ReadAllLines(fileName))
            {
                int separator = line.IndexOf('=');
                if (separator > 0 && Enum.TryParse(line.Substring(0, separator), out LlPrintOptionString option))
                    _printOptionStrings[(int)option] = line.Substring(separator + 1);
            }
            return 0;
        }

        /// <summary>The print options dialog. Nothing is asked: the job keeps the options it has.</summary>
        public int LlPrintOptionsDialog(IntPtr parentHandle, string text)
        {
            RequireJob();
            return 0;
        }

        public int LlPrintSetOptionString(LlPrintOptionString option, string value)
        {
            RequireJob();
            _printOptionStrings[(int)option] = value;
            return 0;
        }

        /// <summary>A job option; the export target is "PRV" for preview jobs and "PRN" for others until one is set.</summary>
        public string LlPrintGetOptionString(LlPrintOptionString option)
        {
            if (_printOptionStrings.TryGetValue((int)option, out string value))
                return value;
            if (option == LlPrintOptionString.Export)
                return (_printMode & LlPrintMode.Preview) != 0 ? "PRV" : "PRN";
            return string.Empty;
        }

        public int LlPrintEnableObject(string objectName, bool enable)
        {
            _enabledObjects[objectName] = enable;
            return 0;
        }

        /// <summary>Prints a page with the current variables. True: the page is out.</summary>
        public bool LlPrint()
        {
            RequireJob().WritePage(_owner.Variables);
            return true;
        }

        /// <summary>Prints one table row with the current fields. 0, or LL_WRN_REPEAT_DATA when the row must be handed in again.</summary>
        public int LlPrintFields()
        {
            RequireJob().WriteFields(_owner.Fields, EnabledObjects());
            return 0;
        }

        /// <summary>Ends the tables of the page. 0, or LL_WRN_REPEAT_DATA while footers run onto another page.</summary>
        public int LlPrintFieldsEnd()
        {
            RequireJob();
            return 0;
        }

        public int LlPrintDeclareChartRow(LlDeclareChartRow rowType)
        {
            RequireJob().WriteChartRow(_owner.Fields, rowType);
            return 0;
        }

        public int LlPrintResetObjectStates()
        {
            RequireJob();
            return 0;
        }

        /// <summary>Ends the job and writes its text to the preview or export file.</summary>
        public int LlPrintEnd(int pages = 0)
        {
            LlTextJob job = RequireJob();
            _job = null;
            string format = LlPrintGetOptionString(LlPrintOptionString.Export);
            string target = OutputFile(format, job.ProjectFile);
            try
            {
                string folder = Path.GetDirectoryName(target);
                if (!string.IsNullOrEmpty(folder))
                    Directory.CreateDirectory(folder);
                File.WriteAllText(target, job.ToString());
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                throw new LL_Exporting_Exception("The output could not be written to " + target + ".", ex);
            }
            LastOutputFile = target;
            return 0;
        }

        private string OutputFile(string format, string projectFile)
        {
            string projectName = string.IsNullOrEmpty(projectFile) ? "Report" : Path.GetFileNameWithoutExtension(projectFile);
            if (string.Equals(format, "PRV", StringComparison.OrdinalIgnoreCase))
            {
                string folder = LlXGetParameter(LlExtensionType.Export, "PRV", "Export.Path") ?? _previewTempPath ?? Path.GetTempPath();
                string name = LlXGetParameter(LlExtensionType.Export, "PRV", "Export.File")
                              ?? FirstOption(LlOptionString.PreviewFilename, LlOptionString.DefaultPreviewFileName, LlOptionString.LL_OPTION_PRINTFILENAME)
                              ?? projectName + ".ll";
                return Path.Combine(folder, name);
            }
            string file = LlXGetParameter(LlExtensionType.Export, format, "Export.File");
            if (file != null)
                return Path.Combine(LlXGetParameter(LlExtensionType.Export, format, "Export.Path") ?? _previewTempPath ?? Path.GetTempPath(), file);
            string saveAs = FirstOption(LlOptionString.SaveAsPath, LlOptionString.DefaultExportFileName);
            if (saveAs != null)
                return Path.Combine(_previewTempPath ?? Path.GetTempPath(), saveAs);
            return Path.Combine(_previewTempPath ?? Path.GetTempPath(), projectName + "." + format.ToLowerInvariant() + ".txt");
        }

        private string FirstOption(params LlOptionString[] options) =>
            options.Select(o => _optionStrings.TryGetValue((int)o, out string value) ? value : null).FirstOrDefault(v => !string.IsNullOrEmpty(v));

        /// <summary>Shows a preview file in a preview window.</summary>
        public int LlPreviewDisplay(string fileName, string path, IntPtr parentHandle)
        {
            string file = Path.Combine(path ?? string.Empty, fileName);
            if (!File.Exists(file))
                throw new ListLabelException("The preview file " + file + " does not exist.");
            LlPreviewForm.Show(_optionStrings.TryGetValue((int)LlOptionString.LL_OPTION_PREVIEWCAPTION, out string caption) ? caption : fileName,
                File.ReadAllText(file));
            return 0;
        }

        public int LlPreviewDeleteFiles(string fileName, string path)
        {
            string file = Path.Combine(path ?? string.Empty, fileName);
            if (File.Exists(file))
                File.Delete(file);
            return 0;
        }

        /// <summary>The designer. Nothing can be edited: the variables and fields it would offer are shown as a preview.</summary>
        public int LlDefineLayout(IntPtr parentHandle, string title, LlProject project, string projectFile)
        {
            var job = new LlTextJob(projectFile, "Design", title);
            job.WriteVariables(_owner.Variables);
            job.WriteFields(_owner.Fields, null);
            LlPreviewForm.Show(title, job.ToString());
            return 0;
        }

        private LlTextJob RequireJob()
        {
            if (_job == null)
                throw new LL_InvalidOperation_Exception("No print job is running: call LlPrintWithBoxStart first.");
            return _job;
        }

        private IEnumerable<string> EnabledObjects() => _enabledObjects.Where(p => p.Value).Select(p => p.Key);

        internal void Close()
        {
            _job = null;
            LlStorage.CloseAll(this);
        }
    }
}
