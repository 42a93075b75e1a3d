/*
 * Builds a Word (OpenXML) document from report elements through a static, job-based API. Callers
 * pass plain values, or IntPtr pointers to native structures that are unpacked with
 * Marshal.PtrToStructure. JobOpen returns the id that every later call passes; CreateDocument and
 * AddPageProperties prepare the document, the Add* methods convert coordinates to EMUs and append
 * shapes, text areas, images and RTF chunks to the current page, and SavePage, SaveDocument and
 * JobClose flush and release it. Each job's state lives in a WordExportConfig in the static
 * _configs dictionary, and most entry points do their work inside lock (_lockForConfigs). Tables
 * take several calls: AddTable registers one, AddRow and AddCell grow it, content calls write into
 * the config's LastTableCell, and SaveTable serializes it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.IO;
using System.Text;

#region Additional Namespaces

using System.Reflection;
using System.Threading;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Word.Properties;
using evrilix.ListLabel.Export.Helper;
using HeightRuleValues = DocumentFormat.OpenXml.Wordprocessing.HeightRuleValues;

#endregion

namespace evrilix.ListLabel.Export.Word
{
    /// <summary>
    /// This class provides the actual functionality of the word export add on.
    /// </summary>
    public sealed class WordExport
    {
        #region Fields

        /// <summary>
        /// Last job id handed out by JobOpen. It only increases, so ids start at 1 and are not
        /// reused after JobClose. JobOpen also compares it with 1 to register the assembly resolver
        /// for the first job only.
        /// </summary>
        internal static int _job = 0;
        /// <summary>
        /// Per-job state keyed by the id from JobOpen. JobOpen adds entries and JobClose removes
        /// them, and every entry point looks up its job here before doing anything.
        /// </summary>
        internal static Dictionary<int, WordExportConfig> _configs = new Dictionary<int, WordExportConfig>();
        /// <summary>
        /// Single lock for _configs and the per-thread text box tables. C# lock is reentrant on the
        /// same thread, so LogExceptionDetails can take it again when it is called from a catch
        /// block that already holds it.
        /// </summary>
        internal static object _lockForConfigs = new object();
        /// <summary>
        /// Maps a managed thread id to that thread's own table of reportContainerId to number,
        /// handed out through TextBoxId.
        /// </summary>
        private static Dictionary<int, Dictionary<string, int>> _textBoxId = new Dictionary<int, Dictionary<string, int>>();
        /// <summary>
        /// Counter behind UniqueID, advanced only with Interlocked.Increment.
        /// </summary>
        private static int _uniqueID = 0;
        /// <summary>
        /// Page number of the page being filled. It is one static field for all jobs and starts at
        /// 1. CheckPageNumber and SavePage raise it, and JobClose sets it back to 1.
        /// </summary>
        private static uint _lastPageNo = 1;

        #endregion
        
        #region Private Constructor

        /// <summary>
        /// The class has only static members, so the private constructor keeps it from being
        /// instantiated.
        /// </summary>
        private WordExport() { }

        #endregion

        #region Private Methods

        // Fallback AssemblyResolve Handler for large addins
        private static Assembly currentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            // Resolves an assembly the runtime could not find by treating the text before the
            // first comma of the requested name as a native module name. For a request such as
            // "Foo, Culture=neutral" it calls LoadLibrary("Foo.dll"). When that yields a handle,
            // GetModuleFileName fills a 256-character buffer with the module's full path, and the
            // assembly is loaded from that file. A name without a comma, or a failed load, returns
            // null, and returning null from an AssemblyResolve handler leaves the name unresolved.
            if (args.Name.IndexOf(',') > 0)
            {
                IntPtr module = NativeMethods.LoadLibrary(args.Name.Substring(0, args.Name.IndexOf(',')) + ".dll");
                if (module != IntPtr.Zero)
                {
                    StringBuilder moduleName = new StringBuilder(256);
                    NativeMethods.GetModuleFileName(module, moduleName, moduleName.Capacity);
                    return Assembly.LoadFile(moduleName.ToString());
                }
            }
            return null;
        }
        
        /// <summary>
        /// Gives each thread its own dictionary. The dictionary is created on first access and
        /// stored in _textBoxId under the shared lock, so two threads cannot insert into _textBoxId
        /// at once. AddTable seeds an entry of 0 for each new reportContainerId.
        /// </summary>
        public static Dictionary<string, int> TextBoxId
        {
            get
            {
                lock (_lockForConfigs)
                {
                    Dictionary<string, int> _dictTextBoxId = null;

                    if (!_textBoxId.TryGetValue(Thread.CurrentThread.ManagedThreadId, out _dictTextBoxId))
                    {
                        _dictTextBoxId = new Dictionary<string, int>();
                        _textBoxId.Add(Thread.CurrentThread.ManagedThreadId, _dictTextBoxId);
                    }

                    return _dictTextBoxId;
                }
            }
        }

        /// <summary>
        /// Each read returns a new number: the first read returns 1, the second 2, and so on, even
        /// across threads. Convert.ToUInt32 throws OverflowException if the counter ever wraps to a
        /// negative int.
        /// </summary>
        public static UInt32 UniqueID
        {
            get
            {
                return Convert.ToUInt32(Interlocked.Increment(ref _uniqueID));
            }
        }

        /// <summary>
        /// Writes the exception's type and message, the inner exception's if there is one, and the
        /// stack trace to the job's trace listener. Nothing is written when the job id has no
        /// config or the config's _debug flag is false, so with debugging off failures leave no
        /// trace here. The stack trace is split on '\n' so each frame gets its own WriteLine call.
        /// </summary>
        internal static void LogExceptionDetails(Exception ex, int job)
        {
            lock (_lockForConfigs)
            {
                if (_configs.ContainsKey(job))
                {
                    if (!_configs[job]._debug)
                        return;

                    _configs[job].ExportTraceListener.WriteLine(String.Format(".NET: caught {0} ({1}).", ex.GetType().ToString(), ex.Message), false);

                    if (ex.InnerException != null)
                    {
                        _configs[job].ExportTraceListener.WriteLine(String.Format(".NET: inner Exception {0} ({1}).", ex.InnerException.GetType().ToString(), ex.InnerException.Message), false);
                    }

                    _configs[job].ExportTraceListener.WriteLine(".NET: Stack Trace:", false);

                    foreach (string line in ex.StackTrace.Split('\n'))
                    {
                        _configs[job].ExportTraceListener.WriteLine(line, false);
                    }
                }
            }
        }
        #endregion

        #region Public Unmanaged Methods

        /// <summary>
        /// This function is used to open a word export.
        /// All other functions based on a job.
        /// </summary>
        /// <param name="debug">Enables more verbose logging if set to <c>true</c>.</param>
        /// <returns>The id of the job or <c>-1</c> on errors.</returns>
        public static int JobOpen([MarshalAs(UnmanagedType.Bool)]
                                      [In] bool debug)
        {
            // Ids come from Interlocked.Increment on _job inside the lock. The first call
            // therefore returns 1 and registers currentDomain_AssemblyResolve once for the whole
            // AppDomain, and later jobs reuse that handler. A fresh WordExportConfig is stored
            // under the id, and the id is returned for use in every other call. Any exception is
            // logged and turns into a return value of -1.
            lock (_lockForConfigs)
            {
                try
                {
                    _job = Interlocked.Increment(ref _job);
                    if (_job == 1)
                    {
                        AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(currentDomain_AssemblyResolve);
                    }

                    // Dictionary.Add would throw on a duplicate key, but because _job only grows
                    // each new id is free.
                    _configs.Add(_job, new WordExportConfig(debug));
                    if (_configs.ContainsKey(_job))
                    {
                        _configs[_job].ExportTraceListener.WriteLine("JobOpen SUCEEDED Word " + "-> " + _job.ToString(), false);
                    }

                    if (!_configs.ContainsKey(_job) || (_job <= 0))
                    {
                        _configs[_job].ExportTraceListener.WriteLine("JobOpen " + "->" + " FAILED", false);
                    }

                    return _job;
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, _job);
                    return -1;
                }
            }
        }

        /// <summary>
        /// This function is used to close a word export.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        public static void JobClose([MarshalAs(UnmanagedType.I4)]
                                        [In] int job)
        {
            // Tears down one job. It zeroes the text area and table counters, drops the last table
            // cell, empties the job's collections, disposes the Word document and then the trace
            // listener, and finally removes the config. Unknown ids are ignored. Exceptions thrown
            // in the try block are logged and not rethrown, unlike in most other entry points.
            lock (_lockForConfigs)
            try
            {
                if (_configs.ContainsKey(job) && (_configs[job] != null))
                {

                    _configs[job].ExportTraceListener.WriteLine(">> JobClose", false);

                    _configs[job].TextAreaCount = 0;
                    _configs[job].TableCount = 0;
                    _configs[job].LastTableCell = null;

                    if (_configs[job].Cells != null)
                        _configs[job].Cells.Clear();

                    if (_configs[job].CellCoordinates != null)
                        _configs[job].CellCoordinates.Clear();

                    if (_configs[job].TextAreas != null)
                        _configs[job].TextAreas.Clear();

                    if (_configs[job].Tables != null)
                        _configs[job].Tables.Clear();

                    // Document disposal releases the package; anything not saved by SaveDocument
                    // before this point is not written.
                    if (_configs[job].Document != null)
                        _configs[job].Document.Dispose();

                    if (_configs[job].LastTableIds != null)
                        _configs[job].LastTableIds.Clear();

                    // Resetting the shared page counter lets the next job start its page detection
                    // from page 1 again.
                    _lastPageNo = 1;

                    _configs[job].ExportTraceListener.WriteLine("<< JobClose SUCEEDED Word" + "-> " + job.ToString(), false);
                    // The closing message is written before the listener is disposed; after this
                    // line the job's listener is no longer used.
                    _configs[job].ExportTraceListener.Dispose();

                    _configs[job].ProgressManager = null;


                    // After removal, every later call with this id fails its ContainsKey check and
                    // does nothing.
                    _configs.Remove(job);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
            }
        }

        /// <summary>
        /// This function is used to set the progress manager.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="progressManager">Object of type ILlProgressManager.</param>
        public static void SetProgressManager([MarshalAs(UnmanagedType.I4)]
                                              [In] int job,
                                              [MarshalAs(UnmanagedType.IUnknown)]
                                              [In] object progressManager)
        {
            // Stores the caller's object, cast to ILlProgressManager, in the job's config. It then
            // registers a progress section with the value 10, passing ProgressManagerId by ref so
            // AddProgressSection can set it. SaveDocument later reports 100 against that id. A
            // null object is stored without registering a section. An object that does not
            // implement the interface fails the cast, and the exception is logged and rethrown.
            try
            {
                _configs[job].ExportTraceListener.WriteLine(">> SetProgressManager", false);

                if (_configs.ContainsKey(job))
                {
                    _configs[job].ProgressManager = (ILlProgressManager)progressManager;

                    if (_configs[job].ProgressManager != null)
                    {
                        _configs[job].ProgressManager.AddProgressSection(10, ref _configs[job].ProgressManagerId);
                    }
                }

                _configs[job].ExportTraceListener.WriteLine("<< SetProgressManager", false);

            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw;
            }
        }

        /// <summary>
        /// This function is used to set the scaling factors.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="widthFactor">The scaling factor for widths.</param>
        /// <param name="heightFactor">The scaling factor for heights.</param>
        /// <returns>returns a value if successful.</returns>
        public static bool SetScalingFactors([MarshalAs(UnmanagedType.I4)]
                                                [In] int job,
                                                [MarshalAs(UnmanagedType.R8)]
                                                [In] double widthFactor,
                                                [MarshalAs(UnmanagedType.R8)]
                                                [In] double heightFactor)
        {
            // Stores both factors on the job's config unchanged. AddCell multiplies every cell
            // width by ScalingPercentageWidth / 100, and AddRow scales row heights by
            // ScalingPercentageHeight / 100 when the row is not exact height. The method returns
            // false only when the job is unknown; exceptions are logged and rethrown.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> SetScalingFactors", false);

                        _configs[job].ExportTraceListener.WriteLine("WidthFactor = " + widthFactor.ToString() + " | HeightFactor = " + heightFactor.ToString(), false);
                        _configs[job].ScalingPercentageWidth = widthFactor;
                        _configs[job].ScalingPercentageHeight = heightFactor;


                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< SetScalingFactors", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to set the page properties.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="orientation">The Orientation of the page.</param>
        /// <param name="height">The height of the page.</param>
        /// <param name="width">The width of the page.</param>
        /// <param name="marginLeft">The left margin of the page.</param>
        /// <param name="marginBottom">The bottom margin of the page.</param>
        /// <param name="marginRight">The right margin of the page.</param>
        /// <param name="marginTop">The top margin of the page.</param>
        /// <param name="pageNo">The page number.</param>
        /// <returns>returns a value if successful.</returns>
        public static bool AddPageProperties([MarshalAs(UnmanagedType.I4)]
                                                [In] int job,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int orientation,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int height,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int width,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int marginLeft,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int marginBottom,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int marginRight,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int marginTop,
                                                [MarshalAs(UnmanagedType.I4)]
                                                [In] int pageNo)
        {
            // Copies the orientation, page size and margins into a new WordPageProperties and
            // assigns it to the document, replacing whatever an earlier call stored. pageNo is
            // only written to the trace. The values are stored as given, with no unit conversion
            // here. The call reads the Document that CreateDocument assigns, so CreateDocument has
            // to run first.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> AddPageProperties", false);
                        _configs[job].ExportTraceListener.WriteLine("PageProperties for page -> " + pageNo.ToString(), false);

                        var wordPageProperties = new WordPageProperties();

                        wordPageProperties.Orientation = orientation;


                        wordPageProperties.Height = height;
                        wordPageProperties.Width = width;
                        wordPageProperties.MarginLeft = marginLeft;
                        wordPageProperties.MarginBottom = marginBottom;
                        wordPageProperties.MarginRight = marginRight;
                        wordPageProperties.MarginTop = marginTop;

                        // The assignment replaces the whole properties object, so no field of an
                        // earlier call survives a later one.
                        _configs[job].Document.PageProperties = wordPageProperties;

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("Orientation for page -> " + wordPageProperties.Orientation.ToString(), false);

                        _configs[job].ExportTraceListener.WriteLine("<<< AddPageProperties", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }


            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to create the document.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="path">The directory to save the document.</param>
        /// <returns>returns a value if successful.</returns>
        public static bool CreateDocument([MarshalAs(UnmanagedType.I4)]
                                              [In] int job,
                                              [MarshalAs(UnmanagedType.LPWStr)]
                                              [In] string path)
        {
            // Creates the WordDocument at path for a known job and a non-empty path, and returns
            // true on success. An IOException from the constructor is logged, and the access rules
            // of the target directory are written to the trace as identity and rights pairs; the
            // method then returns false instead of throwing. Any other exception is logged and
            // rethrown.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {

                    if ((_configs.ContainsKey(job) && !String.IsNullOrEmpty(path)))
                    {
                        _configs[job].ExportTraceListener.WriteLine("CreateDocument Path -> " + path, false);

                        try
                        {
                            // Each successful call replaces the job's Document object, which all
                            // page, image and RTF methods then write into.
                            _configs[job].Document = new WordDocument(path);

                            _configs[job].ExportTraceListener.WriteLine("CreateDocument SUCCEEDED -> " + path + " Job -> " + job, false);
                            bRetrunStatus = true;
                        }
                        catch (IOException e)
                        {
                            LogExceptionDetails(e, job);
                            _configs[job].ExportTraceListener.WriteLine("CreateDocument FAILED -> " + path + " Job -> " + job, false);
                            // Path.GetDirectoryName gives the folder that holds the file.
                            // GetAccessRules(true, true, NTAccount) returns explicit and inherited
                            // rules, with identities resolved to account names.
                            var fileSecurity = Directory.GetAccessControl(Path.GetDirectoryName(path));
                            var accessRules = fileSecurity.GetAccessRules(true, true, typeof (System.Security.Principal.NTAccount));
                            foreach (System.Security.AccessControl.FileSystemAccessRule rule in accessRules)
                            {
                                String sUsername = rule.IdentityReference.Value;
                                String sPermission = rule.FileSystemRights.ToString();
                                _configs[job].ExportTraceListener.WriteLine( sUsername + ":" + sPermission , false);
                            }
                            bRetrunStatus = false;
                        }
                    }
                    else if (String.IsNullOrEmpty(path) || (_job <= 0))
                    {
                        // Reached when path is null or empty; the failure is only traced and the
                        // method returns false.
                        _configs[job].ExportTraceListener.WriteLine("CreateDocument FAILED -> " + path + " Job -> " + job, false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to save the document
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <returns>returns a value if successful.</returns>

        public static bool SaveDocument([MarshalAs(UnmanagedType.I4)]
                                            [In] int job)
        {
            // Completes and writes the document. FinishDocument runs before SaveDocument, and only
            // after both succeed is the progress manager, if one is set, moved to 100 for the
            // section registered in SetProgressManager. Unknown jobs return false, and exceptions
            // are logged and thrown again.
            bool bRetrunStatus = false;
            try
            {
                if (_configs.ContainsKey(job))
                {
                    _configs[job].ExportTraceListener.WriteLine(">>> SaveDocument", false);
                    _configs[job].ExportTraceListener.WriteLine(">>> Orientation: " + _configs[job].Document.PageProperties.Orientation.ToString(), false);

                    _configs[job].Document.FinishDocument();
                    _configs[job].Document.SaveDocument();
                    bRetrunStatus = true;

                    if (_configs[job].ProgressManager != null)
                    {
                        // Convert.ToInt32(100) is simply the integer 100; the last argument passed
                        // with it is null.
                        _configs[job].ProgressManager.SetProgress(_configs[job].ProgressManagerId, Convert.ToInt32(100), null);
                    }

                    _configs[job].ExportTraceListener.WriteLine("<< SaveDocument", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw ex;
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// Checks if the page number increases to create a new page.
        /// </summary>
        /// <param name="job"></param>
        /// <param name="pageNumber"></param>
        private static void CheckPageNumber(int job, uint pageNumber)
        {
            // Starts a new page when an element belongs to a later page than _lastPageNo. Example:
            // with _lastPageNo at 1, an element on page 2 appends a page break to the current
            // page, saves that page into the document, creates an empty WordPage and sets
            // _lastPageNo to 2. A further element on page 2, or on page 1, stays on that same
            // page. A jump from page 2 to page 5 still produces a single break. Callers hold the
            // lock and have already checked the job id.
            if (_lastPageNo < pageNumber)
            {
                // When CurrentWordPage is null nothing is saved, and only a new page is created.
                if (_configs[job].CurrentWordPage != null)
                {
                    _configs[job].CurrentWordPage.AppendPageBreak();
                    _configs[job].Document.SaveCurrentPage(_configs[job].CurrentWordPage);
                }
                _configs[job].CurrentWordPage = new WordPage();
                _lastPageNo = pageNumber;
            }
        }
        /// <summary>
        /// Saves the last page.
        /// </summary>
        /// <param name="job"></param>
        /// <param name="nextPageNumber"></param>
        /// <returns></returns>
        public static bool SavePage([MarshalAs(UnmanagedType.I4)]
                                            [In] int job, uint nextPageNumber)
        {
            // Flushes the current page unconditionally with a trailing page break and starts an
            // empty one. It then sets _lastPageNo to nextPageNumber, so the next element on that
            // page does not trigger another break in CheckPageNumber. Example: SavePage(job, 3)
            // followed by an element on page 3 adds nothing extra, while an element on page 4
            // breaks again. If no page exists yet, only a new one is created.
            bool bRetrunStatus = false;
            lock (_lockForConfigs)
            try
            {
                if (_configs.ContainsKey(job))
                {
                    _configs[job].ExportTraceListener.WriteLine(">>> SavePage", false);

                    if (_configs[job].CurrentWordPage != null)
                    {
                        _configs[job].CurrentWordPage.AppendPageBreak();
                        _configs[job].Document.SaveCurrentPage(_configs[job].CurrentWordPage);
                    }
                    _configs[job].CurrentWordPage = new WordPage();
                    _lastPageNo = nextPageNumber;
                    bRetrunStatus = true;

                    _configs[job].ExportTraceListener.WriteLine("<<< SavePage", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw ex;
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to write a Rectangle to the document.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Properties of the Rectangle.</param>
        /// <returns>returns true if successful.</returns>
        public static bool AddRect([MarshalAs(UnmanagedType.I4)]
                                       [In] int job,
                                       IntPtr props)
        {
            // Converts a native RectProperties into a WordRect positioned in EMUs on the current
            // page, after CheckPageNumber may have started a new page. Colours arrive as Win32
            // COLORREF values and go through ColorTranslator.FromWin32 into HexColor. Unknown jobs
            // return false; exceptions are logged and rethrown.
            bool bRetrunStatus = false;
            lock (_lockForConfigs)
            try
            {
                if (_configs.ContainsKey(job))
                {
                    _configs[job].ExportTraceListener.WriteLine(">>> AddRect", false);

                    var wordRect = new WordRect();

                    // PtrToStructure copies the native block into a managed struct, so later
                    // changes on the native side do not affect this call.
                    RectProperties rectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                    _configs[job].ExportTraceListener.WriteLine("PageNumber: " + rectProperties.pageNo, false);

                    CheckPageNumber(job, rectProperties.pageNo);

                    wordRect.Properties.FillType = rectProperties.fillPattern;
                    _configs[job].ExportTraceListener.WriteLine(">>> FillType " + rectProperties.fillPattern, false);

                    // Fill pattern 1 gives a solid background colour, and 2 and 3 give a
                    // horizontal gradient from the background to the foreground colour. Any other
                    // value leaves PropertyFill unchanged, while FillType above still records the
                    // raw pattern number.
                    switch (rectProperties.fillPattern)
                    {
                        case 1:
                            wordRect.Properties.PropertyFill.FillType = FillTypeValues.Solid;
                            wordRect.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                            break;
                        case 2:
                        case 3:
                            wordRect.Properties.PropertyFill.FillType = FillTypeValues.GradientHorizontal;
                            wordRect.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                            wordRect.Properties.PropertyFill.FillColor2 = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.foregroundFillPatternColor));
                            break;
                    }

                    // Only the left border weight is read. A zero weight leaves stroke weight and
                    // colour as WordRect sets them. Example: a weight of 5 gives 5 / 10 * 360000 =
                    // 180000.
                    if (rectProperties.borderWeightLeft != 0.0)
                    {
                        wordRect.Properties.StrokeWeight = ((double)rectProperties.borderWeightLeft / 10.0) * 360000; //1 point = 360000 EMUS
                        wordRect.Properties.StrokeColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorLeft));
                    }

                    double rectLeft = WordConverter.ConvertToEMUS(rectProperties.left);
                    double rectTop = WordConverter.ConvertToEMUS(rectProperties.top);
                    // Width and height are both reduced by the left border weight before
                    // conversion. Example: left 10000, right 30000 and a weight of 5 give a width
                    // of 19995 native units, and the height shrinks by the same 5.
                    double rectWidth = WordConverter.ConvertToEMUS(rectProperties.right - rectProperties.left - rectProperties.borderWeightLeft);
                    double rectHeight = WordConverter.ConvertToEMUS(rectProperties.bottom - rectProperties.top - rectProperties.borderWeightLeft);

                    _configs[job].ExportTraceListener.WriteLine(">>> rectLeft " + rectLeft, false);
                    _configs[job].ExportTraceListener.WriteLine(">>> rectTop " + rectTop, false);

                    wordRect.Properties.Position.Set(
                        rectLeft, //1 inch = 914400 EMUS
                        rectTop,
                        rectWidth,
                        rectHeight);

                    // AppendElement receives both the properties and the serialized shape, and
                    // uses the page that CheckPageNumber or SavePage created.
                    _configs[job].CurrentWordPage.AppendElement(wordRect.Properties, wordRect.Serialize());

                    bRetrunStatus = true;

                    _configs[job].ExportTraceListener.WriteLine("<<< AddRect", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw ex;
            }

            return bRetrunStatus;
        }


        /// <summary>
        /// This function is used to write a line to the document.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Properties of the line.</param>
        /// <returns>returns true if successful.</returns>

        public static bool AddLine([MarshalAs(UnmanagedType.I4)]
                                       [In] int job,
                                       IntPtr props)
        {

            // Builds a WordLine from a native LineProperties. The line is described by a box: the
            // left coordinate gives its X position, right minus left gives its width, and the
            // absolute vertical distance gives its height. When bottom lies above top, the box
            // starts at bottom and VerticalFlip is set so the line runs the other way. Example:
            // top 5000 and bottom 2000 give a height of 3000, a box top of 2000 and a flipped
            // line.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> Line", false);

                        var lineProperties = (LineProperties)Marshal.PtrToStructure(props, typeof(LineProperties));


                        CheckPageNumber(job, lineProperties.pageNo);

                        System.Drawing.Color wColor = System.Drawing.ColorTranslator.FromWin32((int)lineProperties.lineColor);
                        var wordLine = new WordLine();

                        double lineWidth = 0;
                        double lineHeight = 0;
                        double lineTop = 0;
                        bool verticalFlip = false;

                        // A negative difference means the end point is higher than the start
                        // point; negating it keeps the height positive for the shape.
                        if ((lineProperties.bottom - lineProperties.top) < 0)
                        {
                            lineHeight = (lineProperties.bottom - lineProperties.top) * -1;
                            lineWidth = lineProperties.left;
                            lineTop = lineProperties.bottom;
                            verticalFlip = true;
                        }
                        else
                        {
                            lineHeight = lineProperties.bottom - lineProperties.top;
                            lineWidth = lineProperties.left;
                            lineTop = lineProperties.top;
                        }




                        wordLine.Properties.Position.Set(
                            WordConverter.ConvertToEMUS(lineWidth), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS(lineTop),
                            WordConverter.ConvertToEMUS(lineProperties.right - lineProperties.left), //720000 EMUS = 0.787
                            WordConverter.ConvertToEMUS(lineHeight));
                        // Without the flip, both branches would draw the same top-left to
                        // bottom-right diagonal, and a rising line would come out falling.
                        wordLine.Properties.Position.VerticalFlip = verticalFlip;
                        wordLine.Properties.StrokeColor.Set(wColor.R, wColor.G, wColor.B);
                        // The weight conversion matches AddRect: a line weight of 3 becomes 3 / 10
                        // * 360000 = 108000. LineType is passed through as the raw native value.
                        wordLine.Properties.StrokeWeight = ((double)lineProperties.lineWeight / 10.0) * 360000; //1 point = 360000 EMUS

                        wordLine.Properties.LineType = lineProperties.lineType;

                        _configs[job].CurrentWordPage.AppendElement(wordLine.Properties, wordLine.Serialize());

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< Line", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
                return bRetrunStatus;
            }
        }

        /// <summary>
        /// This function is used to write an oval to the document.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Properties of the oval.</param>
        /// <returns>returns a value if successful.</returns>
        public static bool AddOval([MarshalAs(UnmanagedType.I4)]
                                       [In] int job,
                                       IntPtr props)
        {
            // Builds a WordOval from the bounding box in OvalProperties. Its width is right minus
            // left and its height is bottom minus top, both converted to EMUs. The stroke always
            // gets the line colour and converted weight, with no zero check as in AddRect. The
            // fill follows the same pattern rules as rectangles.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> Oval", false);

                        var ovalProperties = (OvalProperties)Marshal.PtrToStructure(props, typeof(OvalProperties));

                        CheckPageNumber(job, ovalProperties.pageNo);

                        System.Drawing.Color wColor = System.Drawing.ColorTranslator.FromWin32((int)ovalProperties.lineColor);
                        var wordOval = new WordOval();

                        wordOval.Properties.Position.Set(
                            WordConverter.ConvertToEMUS(ovalProperties.left), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS(ovalProperties.top),
                            WordConverter.ConvertToEMUS(ovalProperties.right - ovalProperties.left),
                            WordConverter.ConvertToEMUS(ovalProperties.bottom - ovalProperties.top));
                        wordOval.Properties.StrokeColor.Set(wColor.R, wColor.G, wColor.B);
                        wordOval.Properties.StrokeWeight = ((double)ovalProperties.lineWeight / 10.0) * 360000; //1 point = 360000 EMUS

                        // As for rectangles, pattern 1 is solid, 2 and 3 are a horizontal
                        // gradient, and any other value leaves PropertyFill unchanged.
                        wordOval.Properties.FillType = ovalProperties.fillPattern;

                        switch (ovalProperties.fillPattern)
                        {
                            case 1:
                                wordOval.Properties.PropertyFill.FillType = FillTypeValues.Solid;
                                wordOval.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ovalProperties.backgroundFillPatternColor));
                                break;
                            case 2:
                            case 3:
                                wordOval.Properties.PropertyFill.FillType = FillTypeValues.GradientHorizontal;
                                wordOval.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ovalProperties.backgroundFillPatternColor));
                                wordOval.Properties.PropertyFill.FillColor2 = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ovalProperties.foregroundFillPatternColor));
                                break;
                        }

                        _configs[job].CurrentWordPage.AppendElement(wordOval.Properties, wordOval.Serialize());

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< Oval", false);

                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to create a text area, required for paragraphs
        /// </summary>
        /// <param name="job"></param>
        /// <param name="props"></param>
        /// <returns></returns>
        public static long AddTextArea([MarshalAs(UnmanagedType.I4)]
                                           [In] int job,
                                           IntPtr props)
        {

            // Creates a text box and returns a handle to it instead of writing it. The box is
            // positioned, stroked and filled from RectProperties, then stored in the job's
            // TextAreas under the next TextAreaCount value. Each call raises the job's count by
            // one, and 0 means the job was unknown. Paragraphs are added with
            // AddParagraphToTextArea, and the box reaches the page only through SaveTextArea.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> TextArea", false);

                        var RectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                        CheckPageNumber(job, RectProperties.pageNo);
                        var wordTextArea = new WordTextArea();


                        wordTextArea.Properties.Position.Set(
                            WordConverter.ConvertToEMUS(RectProperties.left), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS(RectProperties.top),
                            WordConverter.ConvertToEMUS(RectProperties.right - RectProperties.left), //720000 EMUS = 0.787
                            WordConverter.ConvertToEMUS(RectProperties.bottom - RectProperties.top));

                        _configs[job].ExportTraceListener.WriteLine(wordTextArea.Properties.Position);
                        System.Drawing.Color wColor = System.Drawing.ColorTranslator.FromWin32((int)RectProperties.borderColorLeft);
                        wordTextArea.Properties.StrokeColor.Set(wColor.R, wColor.G, wColor.B);
                        // The stroke weight is set even when the border weight is 0, in which case
                        // it becomes 0.
                        wordTextArea.Properties.StrokeWeight = ((double)RectProperties.borderWeightLeft / 10.0) * 360000; //1 point = 360000 EMUS

                        wordTextArea.Properties.FillType = RectProperties.fillPattern;

                        switch (RectProperties.fillPattern)
                        {
                            case 1:
                                wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.Solid;
                                wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)RectProperties.backgroundFillPatternColor));
                                break;
                            case 2:
                            case 3:
                                wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.GradientHorizontal;
                                wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)RectProperties.backgroundFillPatternColor));
                                wordTextArea.Properties.PropertyFill.FillColor2 = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)RectProperties.foregroundFillPatternColor));
                                break;
                        }

                        // Interlocked.Increment on the config's field raises the count and yields
                        // the new value; the assignment stores that same value again. The value
                        // becomes both the dictionary key and the return value.
                        _configs[job].TextAreaCount = Interlocked.Increment(ref _configs[job].TextAreaCount);

                        // Dictionary.Add throws if the key already exists, which cannot happen
                        // while the count only rises.
                        _configs[job].TextAreas.Add(_configs[job].TextAreaCount, wordTextArea);

                        ReturnValue = _configs[job].TextAreaCount;

                        _configs[job].ExportTraceListener.WriteLine("<<< TextArea", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        /// <summary>
        /// creates a texta area paragraph, but does not save it. Call SaveTextArea after assigning elements to paragraph.
        /// </summary>
        /// <param name="job"></param>
        /// <param name="textArea"></param>
        /// <returns></returns>
        public static bool AddParagraphToTextArea([MarshalAs(UnmanagedType.I4)]
                                                      [In] int job,
                                                      [MarshalAs(UnmanagedType.I4)]
                                                      [In] int textArea,
                                                      IntPtr props)
        {
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    // Each line of content, split on '\n', becomes its own WordTextParagraph in
                    // the text area named by the handle from AddTextArea, and empty lines produce
                    // no paragraph. All paragraphs share the font, colour, style and horizontal
                    // alignment of the native ParagraphProperties. The method returns false for an
                    // unknown job or a handle that was never created or was already saved.
                    var ParagraphProperties = (ParagraphProperties)Marshal.PtrToStructure(props, typeof(ParagraphProperties));

                    if (_configs.ContainsKey(job) && _configs[job].TextAreas.ContainsKey(textArea))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> AddParagraphToTextArea", false);
                        var TextParagraphs = ParagraphProperties.content.Split('\n');
                        var TextParagraphsCount = TextParagraphs.Count();

                        int i = 0;
                        foreach (var Content in TextParagraphs)
                        {
                            // Example: content "A\n\nB" splits into "A", "" and "B", and only "A"
                            // and "B" become paragraphs.
                            if (!string.IsNullOrEmpty(Content) || Content == "dummy")
                            {
                                var wordParagraph = new WordTextParagraph();
                                _configs[job].ExportTraceListener.WriteLine("Content -> " + wordParagraph.Content);
                                wordParagraph.Content = WordConverter.RemoveInvalidXmlChars(Content);
                                _configs[job].ExportTraceListener.WriteLine("Content (Removed invalid xml chars) -> " + wordParagraph.Content);
                                // A line consisting of a single space gets exact line spacing
                                // equal to the font size minus the font's external leading,
                                // measured through a System.Drawing.Font. Example: size 10 with an
                                // external leading of 2 points gives spacing 8. If the leading
                                // were larger than the size, the plain font size is used instead
                                // of a negative value.
                                if (Content == String.Empty || Content == " ")
                                {
                                    // The Font object is created only to measure leading and is
                                    // disposed once that is done.
                                    var myFont = new System.Drawing.Font(ParagraphProperties.fontName, (float)ParagraphProperties.fontSize);
                                    var myFontInformation = new FontInformation(myFont);
                                    double fontSize = ParagraphProperties.fontSize - myFontInformation.ExternalLeadingPoint;

                                    _configs[job].ExportTraceListener.WriteLine("FontSize -> " + ParagraphProperties.fontSize);
                                    _configs[job].ExportTraceListener.WriteLine("ExternalLeading -> " + myFontInformation.ExternalLeadingPoint);
                                    myFont.Dispose();

                                    if (fontSize < 0)
                                        wordParagraph.SpacingBetweenLines = ParagraphProperties.fontSize;
                                    else
                                        wordParagraph.SpacingBetweenLines = fontSize;

                                    wordParagraph.LineSpacingRuleExact = true;
                                }
                                else
                                {
                                    // Every other line uses the precomputed
                                    // lineSpacingInPtFromFontSize, also with an exact rule.
                                    wordParagraph.SpacingBetweenLines = ParagraphProperties.lineSpacingInPtFromFontSize;
                                    wordParagraph.LineSpacingRuleExact = true;
                                }

                                wordParagraph.PropertyFont.FontBold = ParagraphProperties.fontBold;
                                wordParagraph.PropertyFont.FontColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ParagraphProperties.fontColor));
                                wordParagraph.PropertyFont.FontItalic = ParagraphProperties.fontItalic;
                                wordParagraph.PropertyFont.FontName = ParagraphProperties.fontName;
                                wordParagraph.PropertyFont.FontSize = ParagraphProperties.fontSize;
                                wordParagraph.PropertyFont.FontStrikeout = ParagraphProperties.fontStrikeout;
                                wordParagraph.PropertyFont.FontUnderline = ParagraphProperties.fontUnderline;

                                wordParagraph.TextAlignment = ParagraphProperties.horizontalAlignment;

                                // Paragraphs build up on the stored WordTextArea in call order, so
                                // several calls with the same handle extend the same box.
                                _configs[job].TextAreas[textArea].Properties.Paragraphs.AddParagraph(wordParagraph);

                                i++;

                            }
                        }

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< AddParagraphToTextArea", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// saves the text area to the current page, scope end.
        /// </summary>
        /// <param name="job"></param>
        /// <param name="textArea"></param>
        /// <returns></returns>
        public static bool SaveTextArea([MarshalAs(UnmanagedType.I4)]
                                            [In] int job,
                                            [MarshalAs(UnmanagedType.I4)]
                                            [In] int textArea)
        {

            // Serializes the stored text area and its paragraphs onto the current page and removes
            // it from TextAreas. This spends the handle: a second SaveTextArea or
            // AddParagraphToTextArea with it returns false. Unknown jobs or handles return false.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job) && _configs[job].TextAreas.ContainsKey(textArea))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> SaveTextArea", false);

                        _configs[job].CurrentWordPage.AppendElement(_configs[job].TextAreas[textArea].Properties, _configs[job].TextAreas[textArea].Serialize());

                        // Removal happens only after serialization succeeded; if AppendElement
                        // throws, the area stays stored and the exception is rethrown.
                        _configs[job].TextAreas.Remove(textArea);

                        _configs[job].ExportTraceListener.WriteLine("Save -> OK", false);

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< SaveTextArea", false);
                    }

                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }

        /// <summary>
        /// This function is used to write an image to a page.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Properties of the Image.</param>
        /// <returns>returns true if successful.</returns>
        public static bool AddImage([MarshalAs(UnmanagedType.I4)]
                                        [In] int job,
                                        IntPtr props)
        {
            // Places a picture on the current page. The box comes from the image rectangle in
            // EMUs. A non-zero border weight adds a stroke converted as in AddRect, and the page
            // number is recorded on the WordImage. The result goes through AppendPicture rather
            // than AppendElement. Unknown jobs return false.
            bool bRetrunStatus = false;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> Image", false);

                        var imageProperties = (ImageProperties)Marshal.PtrToStructure(props, typeof(ImageProperties));
                        CheckPageNumber(job, imageProperties.pageNo);
                        var wordImage = new WordImage();

                        wordImage.Properties.Position.Set(
                            WordConverter.ConvertToEMUS(imageProperties.left), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS(imageProperties.top),
                            WordConverter.ConvertToEMUS(imageProperties.right - imageProperties.left),
                            WordConverter.ConvertToEMUS(imageProperties.bottom - imageProperties.top));

                        _configs[job].ExportTraceListener.WriteLine(wordImage.Properties.Position);



                        if (imageProperties.borderWeight != 0.0)
                        {
                            wordImage.Properties.StrokeWeight = ((double)imageProperties.borderWeight / 10.0) * 360000; //1 point = 360000 EMUS
                            wordImage.Properties.StrokeColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)imageProperties.borderColor));
                        }

                        wordImage.PageNumber = imageProperties.pageNo;




                        // Specifying a relationship with embed an image in document part of word document
                        wordImage.Properties.FileName = imageProperties.fileName;
                        // The main document part has to be set before Serialize, which runs on the
                        // next call.
                        wordImage.Properties.MainDocumentPart = _configs[job].Document.GetDocumentPart();

                        _configs[job].CurrentWordPage.AppendPicture(wordImage.Properties, wordImage.Serialize());

                        bRetrunStatus = true;

                        _configs[job].ExportTraceListener.WriteLine("<<< Image", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return bRetrunStatus;
        }


        /// <summary>
        /// This function is used to write a Rectangle to the document that is used as a table.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="linkMode">Id if the table is linked or not</param>
        /// <param name="floatingTableMode">Id if floatingmode is enabled or not.</param>
        /// <param name="reportContainerId">The unique report container id for linking.</param>
        /// <param name="props">Properties of the Rectangle.</param> 
        /// <returns>returns the table id if successful.</returns>
        public static long AddTable([MarshalAs(UnmanagedType.I4)]
                                        [In] int job,
                                        [MarshalAs(UnmanagedType.I4)]
                                        [In] int linkMode,
                                        [MarshalAs(UnmanagedType.I4)]
                                        [In] int floatingTableMode,
                                        [MarshalAs(UnmanagedType.LPWStr)]
                                        [In] string reportContainerId,
                                        IntPtr props,
                                        IntPtr nOtherTableToSave)
        {
            // Registers a table inside a text box in table mode and decides whether a new table
            // starts or the box links to an earlier one. The rectangle coordinates are divided by
            // 1000 before EMU conversion, and width and height are enlarged by one percent. The
            // choice depends on reportContainerId and floatingTableMode. The return value is the
            // table id that AddRow, AddCell and SaveTable expect, or 0 for an unknown job.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> AddTable", false);
                        var rectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                        CheckPageNumber(job, rectProperties.pageNo);

                        //To simulate a DIV block, we need to wrap it inside a textarea
                        //so that the floating text tables behave as a div block.
                        var wordTextArea = new WordTextArea();
                        //Set this is to table mode so that it handles differently (for alignment, etc)
                        wordTextArea.IsTableMode = true;

                        double _width = (rectProperties.right - rectProperties.left) / 1000.0;
                        double _height = (rectProperties.bottom - rectProperties.top) / 1000.0;
                        // Example: left 10000 and right 60000 give 50000 / 1000 = 50, and 50 / 100
                        // * 101 = 50.5 before conversion to EMUs; the height is scaled the same
                        // way.
                        _width = (_width / 100) * 101;
                        _height = (_height / 100) * 101;

                        wordTextArea.Properties.Position.Set(
                            WordConverter.ConvertToEMUS((double)rectProperties.left / 1000.0), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS((double)rectProperties.top / 1000.0),
                            WordConverter.ConvertToEMUS(_width), //720000 EMUS = 0.787
                            WordConverter.ConvertToEMUS(_height));

                        _configs[job].ExportTraceListener.WriteLine(wordTextArea.Properties.Position);
                        System.Drawing.Color wColor = System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorLeft);
                        wordTextArea.Properties.StrokeColor.Set(wColor.R, wColor.G, wColor.B);
                        // The border weight is stored as the raw native value, without the / 10 *
                        // 360000 step used by AddRect and AddTextArea.
                        wordTextArea.Properties.StrokeWeight = (double)rectProperties.borderWeightLeft;

                        wordTextArea.Properties.FillType = rectProperties.fillPattern;

                        switch (rectProperties.fillPattern)
                        {
                            case 1:
                                wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.Solid;
                                wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                                break;
                            case 2:
                            case 3:
                                wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.GradientHorizontal;
                                wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                                wordTextArea.Properties.PropertyFill.FillColor2 = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.foregroundFillPatternColor));
                                break;
                        }

                        //Set the flag if floating table mode is enabled
                        wordTextArea.Properties.FloatingTableMode = (floatingTableMode == 1 ? true : false);
                        _configs[job].ExportTraceListener.WriteLine("FloatingTableMode -> " + wordTextArea.Properties.FloatingTableMode);

                        // TableCount rises on every call, including linked ones, so new tables get
                        // ids that skip the counts used by linked boxes. Example: for one
                        // container, the first call creates table 1, a second call in floating
                        // mode links to table 1 and uses up count 2, and a third call with
                        // floating mode off creates table 3.
                        _configs[job].TableCount = Interlocked.Increment(ref _configs[job].TableCount);
                        _configs[job].ExportTraceListener.WriteLine("TableCount -> " + _configs[job].TableCount);

                        _configs[job].ExportTraceListener.WriteLine("LinkMode -> " + linkMode);

                        // The caller's linkMode is overwritten: the call counts as linked exactly
                        // when this job has already created a table for reportContainerId.
                        if (_configs[job].LastTableIds.ContainsKey(reportContainerId))
                            linkMode = 1;
                        else
                            linkMode = 0;
                        int currentTableID = 0;
                        _configs[job].ExportTraceListener.WriteLine("reportContainerId -> " + reportContainerId);

                        var wordTable = new WordTable();

                        // A new table is created when the container has no earlier table or
                        // floating mode is off. Only the first table of a container is stored in
                        // LastTableIds, so later linked boxes always point to that table even
                        // after newer ones were created with floating mode off.
                        if (linkMode == 0 || floatingTableMode == 0)
                        {
                            _configs[job].ExportTraceListener.WriteLine("Create New Table");
                            wordTable.ReportContainerId = reportContainerId;
                            wordTable.ParentTextArea = wordTextArea;
                            wordTextArea.Properties.ReportContainerId = reportContainerId;
                            currentTableID = _configs[job].TableCount;
                            wordTextArea.TableID = currentTableID;


                            if (!_configs[job].LastTableIds.ContainsKey(reportContainerId))
                                _configs[job].LastTableIds.Add(reportContainerId, currentTableID);

                            // The sequence counter for linked boxes of this table starts at 0, so
                            // the first linked box gets sequence 1.
                            if (!_configs[job].LastSequenceID.ContainsKey(currentTableID))
                                _configs[job].LastSequenceID.Add(currentTableID, 0);

                            // TextBoxId is the calling thread's table, so the 0 entry is visible
                            // only to calls on the same thread.
                            if (!TextBoxId.ContainsKey(reportContainerId))
                                TextBoxId.Add(reportContainerId, 0);

                            // The table is keyed by the freshly incremented TableCount, which
                            // equals currentTableID. Its enclosing text box goes onto the current
                            // page through SerializeTextBox at this point, before any rows exist.
                            _configs[job].Tables.Add(_configs[job].TableCount, wordTable);

                            _configs[job].CurrentWordPage.AppendElement(wordTable.ParentTextArea.Properties, wordTable.SerializeTextBox());

                        }
                        else
                        {
                            _configs[job].ExportTraceListener.WriteLine("Add to existing Table -> Floating Table Mode");
                            #region Floating Table Mode
                            // A linked box holds no table of its own. It records the first table's
                            // id and the next sequence number; for example, the second linked box
                            // for table 1 gets sequence 2 after the first got 1. The id is also
                            // written as a 32-bit int to nOtherTableToSave, so the caller must
                            // pass a valid pointer when linking, and it is returned, so rows added
                            // with it go to the existing table.
                            wordTextArea.LinkedTextBox = true;
                            currentTableID = _configs[job].LastTableIds[reportContainerId];

                            _configs[job].ExportTraceListener.WriteLine("ParentLinkTextBox -> " + currentTableID);
                            wordTextArea.ParentLinkTextBox = currentTableID;

                            int textBoxSequence = _configs[job].LastSequenceID[currentTableID];
                            textBoxSequence = textBoxSequence + 1;

                            _configs[job].ExportTraceListener.WriteLine("LinkTextBoxSequence -> " + textBoxSequence);

                            wordTextArea.LinkTextBoxSequence = textBoxSequence;
                            _configs[job].LastSequenceID[currentTableID] = textBoxSequence;

                            _configs[job].ExportTraceListener.WriteLine("TableID -> " + currentTableID);
                            Marshal.WriteInt32(nOtherTableToSave, currentTableID);
                            _configs[job].CurrentWordPage.AppendElement(wordTextArea.Properties, wordTextArea.Serialize());
                            #endregion
                        }

                        ReturnValue = currentTableID;

                        _configs[job].ExportTraceListener.WriteLine("TableId -> " + currentTableID);
                        _configs[job].ExportTraceListener.WriteLine("<<< AddTable", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        public static long AddRow([MarshalAs(UnmanagedType.I4)]
                                      [In] int job,
                                      [MarshalAs(UnmanagedType.I4)]
                                      [In] int tableId,
                                      [MarshalAs(UnmanagedType.Bool)]
                                      [In] bool useExactHeight,
                                      IntPtr props)
        {

            // Appends a row to the table and sets its height in millimetres. With useExactHeight,
            // the height is bottom minus top with no scaling and an exact rule. Otherwise both
            // edges are scaled by ScalingPercentageHeight / 100 and the rule is at-least. Example:
            // top 10000, bottom 20000 and a factor of 100 give 10000, stored as 10 mm either way;
            // a factor of 90 gives 9 mm in the non-exact case.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job) && _configs[job].Tables.ContainsKey(tableId))
                    {

                        _configs[job].ExportTraceListener.WriteLine(">>> Row", false);

                        var rectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                        // AddRow on the table advances its CurrentRow, which AddCell reads to find
                        // this row.
                        var wordTableRow = _configs[job].Tables[tableId].AddRow();

                        wordTableRow.HeightRuleValues = useExactHeight ? HeightRuleValues.Exact : HeightRuleValues.AtLeast;

                        double dRowHeight;
                        if (useExactHeight)
                        {
                            dRowHeight = rectProperties.bottom - rectProperties.top;
                        }
                        else
                        {
                            dRowHeight = (rectProperties.bottom / 100.0) * (double)_configs[job].ScalingPercentageHeight - ((rectProperties.top / 100.0) * (double)_configs[job].ScalingPercentageHeight);
                        }

                        wordTableRow.RowHeight = dRowHeight / 1000.0;

                        _configs[job].ExportTraceListener.WriteLine("Row height exact (mm): " + (dRowHeight / 1000.0));
                        _configs[job].ExportTraceListener.WriteLine("Row height rounded (mm): " + wordTableRow.RowHeight);

                        // Clearing both flags lets the first qualifying cell of this row subtract
                        // its margins and borders from the row height once, as AddCell does.
                        _configs[job].MarginSubstracted = false;
                        _configs[job].BorderSubstracted = false;

                        _configs[job].ExportTraceListener.WriteLine("<<< Row", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        public static long AddCell([MarshalAs(UnmanagedType.I4)]
                                       [In] int job,
                                       [MarshalAs(UnmanagedType.I4)]
                                       [In] int tableId,
                                       IntPtr props)
        {

            // Adds a cell to the most recent row, at index CurrentRow - 1, so AddRow must have run
            // for this table first. The cell becomes the job's LastTableCell, which the text,
            // image, dummy and RTF cell methods write into until the next AddCell. Its width is
            // (right - left) scaled by ScalingPercentageWidth / 100 and divided by 1000. Example:
            // left 10000, right 60000 and a factor of 100 give 50 mm.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job) && _configs[job].Tables.ContainsKey(tableId))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> Cell", false);
                        _configs[job].ExportTraceListener.WriteLine(">>> TableID: " + tableId.ToString(), false);
                        var rectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                        _configs[job].ExportTraceListener.WriteLine("Left: " + rectProperties.left, false);
                        _configs[job].ExportTraceListener.WriteLine("Right: " + rectProperties.right, false);

                        WordTable wordTable = _configs[job].Tables[tableId];

                        _configs[job].LastTableCell = wordTable.Rows[((int)wordTable.CurrentRow - 1)].AddCell();

                        double dCellWidth = (rectProperties.right / 100.0) * (double)_configs[job].ScalingPercentageWidth - ((rectProperties.left / 100.0) * (double)_configs[job].ScalingPercentageWidth);
                        _configs[job].LastTableCell.CellWidth.CellWidth = (dCellWidth / 1000.0);

                        _configs[job].ExportTraceListener.WriteLine("Cell width (mm): " + (dCellWidth / 1000.0));

                        _configs[job].ExportTraceListener.WriteLine("GridSpan: " + rectProperties.gridSpan);
                        _configs[job].ExportTraceListener.WriteLine("RowSpan: " + rectProperties.rowSpan);


                        // Border types are cast straight from the native integers to BorderValues,
                        // and sizes to UInt32, so the native side must send values that already
                        // match BorderValues and OpenXML size units.
                        _configs[job].LastTableCell.CellBorders.BorderBottom.Color = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorBottom));
                        _configs[job].LastTableCell.CellBorders.BorderBottom.Type = (BorderValues)rectProperties.borderTypeBottom;
                        _configs[job].LastTableCell.CellBorders.BorderBottom.Size = (UInt32)rectProperties.borderWeightBottom;

                        _configs[job].LastTableCell.CellBorders.BorderLeft.Color = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorLeft));
                        _configs[job].LastTableCell.CellBorders.BorderLeft.Type = (BorderValues)rectProperties.borderTypeLeft;
                        _configs[job].LastTableCell.CellBorders.BorderLeft.Size = (UInt32)rectProperties.borderWeightLeft;

                        _configs[job].LastTableCell.CellBorders.BorderRight.Color = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorRight));
                        _configs[job].LastTableCell.CellBorders.BorderRight.Type = (BorderValues)rectProperties.borderTypeRight;
                        _configs[job].LastTableCell.CellBorders.BorderRight.Size = (UInt32)rectProperties.borderWeightRight;

                        _configs[job].LastTableCell.CellBorders.BorderTop.Color = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorTop));
                        _configs[job].LastTableCell.CellBorders.BorderTop.Type = (BorderValues)rectProperties.borderTypeTop;
                        _configs[job].LastTableCell.CellBorders.BorderTop.Size = (UInt32)rectProperties.borderWeightTop;

                        //make sure that the cell width is smaller than the cell itself
                        if (_configs[job].LastTableCell.CellBorders.AnyXBorderSet())
                        {
                            // OpenXML border sizes are in eighths of a point, so dividing by 8
                            // gives points before PointToMM turns them into millimetres. Example:
                            // a left size of 8 and a right size of 4 remove PointToMM(1) and
                            // PointToMM(0.5) from the width.
                            if (_configs[job].LastTableCell.CellBorders.BorderLeft.Size > 0)
                            {
                                _configs[job].LastTableCell.CellWidth.CellWidth = _configs[job].LastTableCell.CellWidth.CellWidth - UnitConverter.PointToMM(_configs[job].LastTableCell.CellBorders.BorderLeft.Size / 8.0);
                            }
                            if (_configs[job].LastTableCell.CellBorders.BorderRight.Size > 0)
                            {
                                _configs[job].LastTableCell.CellWidth.CellWidth = _configs[job].LastTableCell.CellWidth.CellWidth - UnitConverter.PointToMM(_configs[job].LastTableCell.CellBorders.BorderRight.Size / 8.0);
                            }
                        }

                        // Horizontal margins are copied as given; the assignments below set the
                        // same values again.
                        _configs[job].LastTableCell.CellMargin.MarginLeft = rectProperties.marginLeft;
                        _configs[job].LastTableCell.CellMargin.MarginRight = rectProperties.marginRight;

                        if (rectProperties.marginTop == 0)
                        {
                            _configs[job].LastTableCell.CellMargin.MarginTop = 0;
                        }
                        else
                        {
                            _configs[job].LastTableCell.CellMargin.MarginTop = rectProperties.marginTop;
                        }

                        _configs[job].LastTableCell.CellMargin.MarginBottom = rectProperties.marginBottom;



                        if ((rectProperties.marginLeft > 0) || (rectProperties.marginRight > 0))
                        {
                            _configs[job].ExportTraceListener.WriteLine("Margin Left or Right found -> Current Cell Width: " + _configs[job].LastTableCell.CellWidth.CellWidth);
                            _configs[job].ExportTraceListener.WriteLine("Margin Left or Right found -> After Cell Width: " + _configs[job].LastTableCell.CellWidth.CellWidth);
                        }

                        _configs[job].LastTableCell.CellMargin.MarginLeft = rectProperties.marginLeft;
                        _configs[job].LastTableCell.CellMargin.MarginRight = rectProperties.marginRight;

                        // The first cell in a row that has any margin subtracts its top plus
                        // bottom margin from the row height and sets MarginSubstracted. Every
                        // later cell in that row, and any cell without margins, gets its top and
                        // bottom margins zeroed. Example: a row of 10 whose first cell has top 1
                        // and bottom 1 drops to 8, and later cells lose their vertical margins.
                        if (!_configs[job].MarginSubstracted && ((_configs[job].LastTableCell.CellMargin.MarginTop > 0) || (_configs[job].LastTableCell.CellMargin.MarginBottom > 0) || (_configs[job].LastTableCell.CellMargin.MarginLeft > 0) || (_configs[job].LastTableCell.CellMargin.MarginRight > 0)))
                        {
                            double dSummarizedCellMargin = (_configs[job].LastTableCell.CellMargin.MarginTop + _configs[job].LastTableCell.CellMargin.MarginBottom);
                            wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight -= dSummarizedCellMargin;
                            wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight = wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight;
                            _configs[job].MarginSubstracted = true;
                        }
                        else
                        {
                            _configs[job].LastTableCell.CellMargin.MarginTop = 0;
                            _configs[job].LastTableCell.CellMargin.MarginBottom = 0;
                        }

                        // Only the first cell in the row with a top or bottom border shrinks the
                        // row, by GetHighestYBorder() / 8 points converted to millimetres.
                        // Example: a value of 16 subtracts PointToMM(2). The flag blocks further
                        // subtractions until the next AddRow.
                        if ((!_configs[job].BorderSubstracted) && (_configs[job].LastTableCell.CellBorders.AnyYBorderSet()))
                        {
                            _configs[job].ExportTraceListener.WriteLine("BorderTop: " + _configs[job].LastTableCell.CellBorders.BorderTop.Size);
                            _configs[job].ExportTraceListener.WriteLine("BorderBottom: " + _configs[job].LastTableCell.CellBorders.BorderBottom.Size);
                            _configs[job].ExportTraceListener.WriteLine("GetHighestBorder: " + _configs[job].LastTableCell.CellBorders.GetHighestYBorder());
                            _configs[job].ExportTraceListener.WriteLine("Before: " + wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight);
                            _configs[job].ExportTraceListener.WriteLine("GetHighestBorder / 8: " + (_configs[job].LastTableCell.CellBorders.GetHighestYBorder() / 8.0));
                            _configs[job].ExportTraceListener.WriteLine("BorderSize: " + UnitConverter.PointToMM(_configs[job].LastTableCell.CellBorders.GetHighestYBorder() / 8.0));
                            wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight -= UnitConverter.PointToMM(_configs[job].LastTableCell.CellBorders.GetHighestYBorder() / 8.0);
                            _configs[job].ExportTraceListener.WriteLine("After: " + wordTable.Rows[((int)wordTable.CurrentRow - 1)].RowHeight);
                            _configs[job].BorderSubstracted = true;
                        }

                        // A background colour is applied only for fill pattern 17 with a non-zero
                        // colour, so a COLORREF of 0, which is black, is never set as a cell
                        // colour.
                        if (rectProperties.fillPattern == 17)
                        {
                            if (rectProperties.backgroundFillPatternColor != 0)
                            {
                                _configs[job].LastTableCell.CellColor.Color = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                            }
                        }

                        // GridSpan is copied as sent, so the native side decides how many grid
                        // columns the cell covers.
                        _configs[job].LastTableCell.GridSpan = rectProperties.gridSpan;

                        _configs[job].ExportTraceListener.WriteLine("rectProperties.rowSpan: " + rectProperties.rowSpan);

                        // A positive rowSpan starts a vertical merge; otherwise the verticalMerge
                        // flag continues one from the row above. A cell with neither keeps the
                        // VerticalMerge value it was created with.
                        if (rectProperties.rowSpan > 0)
                        {
                            _configs[job].LastTableCell.VerticalMerge = WordTableCell.MergeState.Start;
                        }
                        else if (rectProperties.verticalMerge)
                        {
                            _configs[job].LastTableCell.VerticalMerge = WordTableCell.MergeState.Continue;
                        }

                        _configs[job].ExportTraceListener.WriteLine("Horizontal Merge: " + rectProperties.horizontalMerge);
                        _configs[job].ExportTraceListener.WriteLine("Vertical Merge: " + rectProperties.verticalMerge);

                        // Cells are grouped by row number, each stored with its left and right
                        // edge in Word coordinates. The first cell of a row creates the row's
                        // inner dictionary.
                        if (_configs[job].Cells.ContainsKey(wordTable.CurrentRow))
                        {
                            _configs[job].Cells[wordTable.CurrentRow].Add(_configs[job].LastTableCell, new KeyValuePair<Double, Double>(WordConverter.ConvertToWordCoordinates(rectProperties.left), WordConverter.ConvertToWordCoordinates(rectProperties.right)));
                        }
                        else
                        {
                            Dictionary<WordTableCell, KeyValuePair<Double, Double>> cellContainerDictionary = new Dictionary<WordTableCell, KeyValuePair<Double, Double>>();
                            cellContainerDictionary.Add(_configs[job].LastTableCell, new KeyValuePair<double, double>(WordConverter.ConvertToWordCoordinates(rectProperties.left), WordConverter.ConvertToWordCoordinates(rectProperties.right)));
                            _configs[job].Cells.Add(wordTable.CurrentRow, cellContainerDictionary);
                        }

                        // CellCoordinates collects each distinct edge only once. Example: cells
                        // spanning 0 to 50 and 50 to 80 add the edges 0, 50 and 80. SaveTable
                        // sorts this list, and only JobClose clears it.
                        if (!_configs[job].CellCoordinates.Contains(WordConverter.ConvertToWordCoordinates(rectProperties.left)))
                        {
                            _configs[job].CellCoordinates.Add(WordConverter.ConvertToWordCoordinates(rectProperties.left));
                        }
                        if (!_configs[job].CellCoordinates.Contains(WordConverter.ConvertToWordCoordinates(rectProperties.right)))
                        {
                            _configs[job].CellCoordinates.Add(WordConverter.ConvertToWordCoordinates(rectProperties.right));
                        }

                        _configs[job].ExportTraceListener.WriteLine("<<< Cell", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        public static void SetGrid([MarshalAs(UnmanagedType.I4)]
                                       [In] int job,
                                       [MarshalAs(UnmanagedType.I4)]
                                       [In] int tableID,
                                       [MarshalAs(UnmanagedType.I4)]
                                       [In] int arraySize,
                                       IntPtr props)
        {
            try
            {
                // Reads arraySize doubles from the native pointer as column widths. Each value is
                // divided by 1000 into millimetres and then converted with MillimeterToDxa into
                // dxa, the twentieths of a point that OpenXML grids use. Example: 25000 becomes
                // MillimeterToDxa(25). The table's grid is cleared and replaced only when
                // IsSameGridList reports a difference; unknown jobs or tables are ignored.
                if (_configs.ContainsKey(job) && _configs[job].Tables.ContainsKey(tableID))
                {
                    _configs[job].ExportTraceListener.WriteLine(">>> SetGrid", false);
                    double[] managedArray = new double[arraySize];
                    // Marshal.Copy reads exactly arraySize values, so the native buffer must hold
                    // at least that many doubles.
                    Marshal.Copy(props, managedArray, 0, arraySize);
                    List<double> gridList = managedArray.ToList();

                    var wordTable = _configs[job].Tables[tableID];

                    if (!wordTable.IsSameGridList(gridList))
                    {
                        wordTable.ClearGridList();
                        int listSize = gridList.Count;
                        for (int i = 0; i < listSize; i++)
                        {
                            _configs[job].ExportTraceListener.WriteLine("Before Value: " + gridList[i]);
                            gridList[i] = UnitConverter.MillimeterToDxa((gridList[i] / 1000.0));
                            _configs[job].ExportTraceListener.WriteLine("After Value: " + gridList[i]);
                        }
                        wordTable.SetGridList(gridList);
                    }

                    _configs[job].ExportTraceListener.WriteLine("<<< SetGrid", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw;
            }
        }

        /// <summary>
        /// This function stores lines and scaling factors of a line ready to be drawn lines to a cell.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="text">line to write in the cell.</param>
        /// <param name="scalingFactor">scaling factor for the text.</param>
        public static long AddLineProperty([MarshalAs(UnmanagedType.I4)]
                                               [In] int job,
                                               [MarshalAs(UnmanagedType.LPWStr)]
                                               [In] string text,
                                               [MarshalAs(UnmanagedType.R8)]
                                               [In] double scalingFactor)
        {

            // Queues one text line with its scaling factor on the job. Nothing reaches the
            // document until WriteLineProperties turns the queued lines into paragraphs of the
            // last cell and empties the queue. A null text throws in the trace line, and the
            // exception is logged and rethrown. The return value is always 0.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> AddLinePropertiesToCell", false);
                        _configs[job].ExportTraceListener.WriteLine(">>> text: " + text.ToString() + "Scaling Factor: " + scalingFactor.ToString(), false);

                        _configs[job].linePropertiesDictionary.Add(new KeyValuePair<string, double>(text, scalingFactor));
                        _configs[job].ExportTraceListener.WriteLine("<<< AddLinePropertiesToCell", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        /// <summary>
        /// This function is used to write the stored lines to a cell.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Text properties.</param>
        public static long WriteLineProperties([MarshalAs(UnmanagedType.I4)]
                                                   [In] int job,
                                                   IntPtr props)
        {
            // Turns every line queued by AddLineProperty into a paragraph of LastTableCell, in
            // queue order, all with the font and alignment of the single ParagraphProperties
            // passed here. Line spacing is lineSpacingInPtFromFontSize plus lineSpacingInPt when
            // the latter is positive, for example 12 + 3 = 15 points; zero or negative extra
            // spacing is ignored. The queue is cleared only after the paragraphs are added, so an
            // exception leaves it filled.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {

                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        var ParagraphProperties = (ParagraphProperties)Marshal.PtrToStructure(props, typeof(ParagraphProperties));


                        var wordTextParagraphs = new WordPropertyParagraphs();


                        if (ParagraphProperties.lineSpacingInPt > 0)
                        {
                            wordTextParagraphs.LineSpacingInPoints = ParagraphProperties.lineSpacingInPtFromFontSize + ParagraphProperties.lineSpacingInPt;
                        }
                        else
                        {
                            wordTextParagraphs.LineSpacingInPoints = ParagraphProperties.lineSpacingInPtFromFontSize;
                        }

                        wordTextParagraphs.UseAutoModeForLineSpacing = ParagraphProperties.autoModeForLineSpacing;

                        _configs[job].ExportTraceListener.WriteLine("Content: " + ParagraphProperties.content);
                        _configs[job].ExportTraceListener.WriteLine("LineSpacing: " + wordTextParagraphs.LineSpacingInPoints);

                        foreach (var keyValuePair in _configs[job].linePropertiesDictionary)
                        {
                            var wordTextParagraph = new WordTextParagraph();

                            wordTextParagraph.Content = keyValuePair.Key;

                            wordTextParagraph.PropertyFont.FontBold = ParagraphProperties.fontBold;
                            wordTextParagraph.PropertyFont.FontColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ParagraphProperties.fontColor));
                            wordTextParagraph.PropertyFont.FontItalic = ParagraphProperties.fontItalic;
                            wordTextParagraph.PropertyFont.FontName = ParagraphProperties.fontName;
                            wordTextParagraph.PropertyFont.FontSize = ParagraphProperties.fontSize;
                            wordTextParagraph.PropertyFont.FontStrikeout = ParagraphProperties.fontStrikeout;
                            wordTextParagraph.PropertyFont.FontUnderline = ParagraphProperties.fontUnderline;

                            wordTextParagraph.TextAlignment = ParagraphProperties.horizontalAlignment;

                            // A non-zero scaling factor sets both the paragraph and the font
                            // spacing to UnitConverter.RoundToCeiling of the factor plus 0.1. A
                            // factor of 0 leaves spacing untouched.
                            if (keyValuePair.Value != 0)
                            {

                                _configs[job].ExportTraceListener.WriteLine("Scaling Factor: " + keyValuePair.Value.ToString());
                                _configs[job].ExportTraceListener.WriteLine("unitconverter.RoundValue: " + UnitConverter.RoundToCeiling(keyValuePair.Value).ToString());
                                wordTextParagraph.Spacing = (UnitConverter.RoundToCeiling(keyValuePair.Value) + 0.1);
                                wordTextParagraph.PropertyFont.Spacing = (UnitConverter.RoundToCeiling(keyValuePair.Value) + 0.1);
                            }
                            // Vertical alignment belongs to the whole cell, so each paragraph
                            // writes the same value again. Both -1 and any value other than 0, 1
                            // and 2 leave it unchanged.
                            if (ParagraphProperties.verticalAlignment != -1)
                            {

                                switch (ParagraphProperties.verticalAlignment)
                                {
                                    case 0:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Top;
                                        break;

                                    case 1:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Center;
                                        break;

                                    case 2:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Bottom;
                                        break;
                                }
                            }
                            // Only 90 is handled. It appends a bottom-to-top text direction, once
                            // per cell.
                            switch (ParagraphProperties.rotation)
                            {
                                case 90:
                                    _configs[job].ExportTraceListener.WriteLine("Rotation -> 90");
                                    if (_configs[job].LastTableCell.TableCellProperties.GetFirstChild<TextDirection>() == null)
                                        _configs[job].LastTableCell.TableCellProperties.Append(new TextDirection { Val = TextDirectionValues.BottomToTopLeftToRight });
                                    break;
                            }

                            wordTextParagraphs.AddParagraph(wordTextParagraph);
                        }

                        // TableSerializeParagraph yields the OpenXML elements for all collected
                        // paragraphs, and each element is appended to the cell in order, after any
                        // content added earlier.
                        foreach (OpenXmlElement oxmlObject in wordTextParagraphs.TableSerializeParagraph())
                        {
                            _configs[job].LastTableCell.AddObjectToCell(oxmlObject);
                        }

                        _configs[job].linePropertiesDictionary.Clear();
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }


        /// <summary>
        /// This function is used to write a text to a cell.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">Text properties.</param>
        /// <returns>returns true if successful.</returns>
        public static long AddTextToCell([MarshalAs(UnmanagedType.I4)]
                                             [In] int job,
                                             IntPtr props)
        {
            // Writes the text of ParagraphProperties into LastTableCell as one paragraph per
            // '\n'-separated line, with shared font and alignment, and line spacing computed as in
            // WriteLineProperties. Unlike AddParagraphToTextArea, empty lines in the middle are
            // kept as empty paragraphs, and only a trailing empty entry is dropped. Example:
            // "a\n\nb\n" splits into "a", "", "b" and "", which gives three paragraphs.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {

                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        _configs[job].ExportTraceListener.WriteLine(">>> AddTextToCell", false);

                        var ParagraphProperties = (ParagraphProperties)Marshal.PtrToStructure(props, typeof(ParagraphProperties));


                        var wordTextParagraphs = new WordPropertyParagraphs();


                        if (ParagraphProperties.lineSpacingInPt > 0)
                        {
                            wordTextParagraphs.LineSpacingInPoints = ParagraphProperties.lineSpacingInPtFromFontSize + ParagraphProperties.lineSpacingInPt;
                        }
                        else
                        {
                            wordTextParagraphs.LineSpacingInPoints = ParagraphProperties.lineSpacingInPtFromFontSize;
                        }

                        wordTextParagraphs.UseAutoModeForLineSpacing = ParagraphProperties.autoModeForLineSpacing;

                        _configs[job].ExportTraceListener.WriteLine("Content: " + ParagraphProperties.content);
                        _configs[job].ExportTraceListener.WriteLine("LineSpacing: " + wordTextParagraphs.LineSpacingInPoints);
                        var TextParagraphs = ParagraphProperties.content.Split('\n');

                        _configs[job].ExportTraceListener.WriteLine("Length: " + TextParagraphs.Length);

                        for (int i = 0; i < TextParagraphs.Length; i++)
                        {

                            string Content = TextParagraphs[i];

                            _configs[job].ExportTraceListener.WriteLine("i: " + i);
                            _configs[job].ExportTraceListener.WriteLine("Content -> " + Content);

                            //When the last character is a line feed char, then the list item has a length of
                            //two, but the last entry has a length of 0 -> no text
                            if ((i == TextParagraphs.Length - 1) && String.IsNullOrEmpty(Content))
                            {
                                break;
                            }

                            var wordTextParagraph = new WordTextParagraph();
                            // The literal content "dummy" becomes an empty paragraph, and every
                            // other line goes through RemoveInvalidXmlChars before it is stored.
                            wordTextParagraph.Content = WordConverter.RemoveInvalidXmlChars(Content == "dummy" ? "" : Content);
                                
                            wordTextParagraph.PropertyFont.FontBold = ParagraphProperties.fontBold;
                            wordTextParagraph.PropertyFont.FontColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)ParagraphProperties.fontColor));
                            wordTextParagraph.PropertyFont.FontItalic = ParagraphProperties.fontItalic;
                            wordTextParagraph.PropertyFont.FontName = ParagraphProperties.fontName;
                            wordTextParagraph.PropertyFont.FontSize = ParagraphProperties.fontSize;
                            wordTextParagraph.PropertyFont.FontStrikeout = ParagraphProperties.fontStrikeout;
                            wordTextParagraph.PropertyFont.FontUnderline = ParagraphProperties.fontUnderline;

                            wordTextParagraph.TextAlignment = ParagraphProperties.horizontalAlignment;

                            if (ParagraphProperties.verticalAlignment != -1)
                            {
                                switch (ParagraphProperties.verticalAlignment)
                                {
                                    case 0:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Top;
                                        break;

                                    case 1:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Center;
                                        break;

                                    case 2:
                                        _configs[job].LastTableCell.VerticalAlignment.AlignmentValue = WordPropertyCellVerticalAlignment.AlignmentValues.Bottom;
                                        break;
                                }
                            }
                            // As in WriteLineProperties, a rotation of 90 adds a bottom-to-top
                            // TextDirection to the cell only when none is present yet, and every
                            // other rotation value is ignored.
                            switch (ParagraphProperties.rotation)
                            {
                                case 90:
                                    _configs[job].ExportTraceListener.WriteLine("Rotation -> 90");
                                    if (_configs[job].LastTableCell.TableCellProperties.GetFirstChild<TextDirection>() == null)
                                        _configs[job].LastTableCell.TableCellProperties.Append(new TextDirection { Val = TextDirectionValues.BottomToTopLeftToRight });
                                    break;
                            }

                            wordTextParagraphs.AddParagraph(wordTextParagraph);
                        }

                        // Text is appended after any content already in the cell, so repeated
                        // calls stack paragraphs in call order.
                        foreach (OpenXmlElement oxmlObject in wordTextParagraphs.TableSerializeParagraph())
                        {
                            _configs[job].LastTableCell.AddObjectToCell(oxmlObject);
                        }

                        _configs[job].ExportTraceListener.WriteLine("<<< AddTextToCell", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        /// <summary>
        /// This function is used to write a dummy to a cell, which is necessary for listboxes to be rendered correctly in a table.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <returns>returns true if successful.</returns>
        public static long AddDummyToCell([MarshalAs(UnmanagedType.I4)]
                                              [In] int job)
        {

            // Puts a single empty paragraph into LastTableCell. The font size of 1 keeps this
            // placeholder small, so it adds very little to the row height. It uses LastTableCell
            // without a check, so AddCell must have run for the job first. The return value is
            // always 0.
            long ReturnValue = 0;

            try
            {
                if (_configs.ContainsKey(job))
                {

                    _configs[job].ExportTraceListener.WriteLine(">>> AddDummyToCell", false);

                    //dummy text to create a valid cell where it will fit in.
                    var wordTextParagraphs = new WordPropertyParagraphs();
                    var wordTextParagraph = new WordTextParagraph();

                    wordTextParagraph.PropertyFont.FontSize = 1;
                    wordTextParagraph.Content = "";

                    wordTextParagraphs.AddParagraph(wordTextParagraph);

                    foreach (OpenXmlElement oxmlObject in wordTextParagraphs.TableSerializeParagraph())
                    {
                        _configs[job].LastTableCell.AddObjectToCell(oxmlObject);
                    }

                    _configs[job].ExportTraceListener.WriteLine("<<< AddDummyToCell", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw;
            }

            return ReturnValue;
        }

        /// <summary>
        /// This function is used to write an image to a cell.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="props">image properties</param>
        /// <returns>returns true if successful.</returns>
        public static long AddImageToCell([MarshalAs(UnmanagedType.I4)]
                                              [In] int job,
                                              IntPtr props)
        {
            // Puts an image into LastTableCell rather than onto the page, so no page check is
            // made. The position box is computed as in AddImage, but the border weight is stored
            // as given, without AddImage's EMU conversion. IsGauge is copied, and InTable makes
            // the image serialize through SerializeTable.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {
                try
                {
                    if (_configs.ContainsKey(job))
                    {

                        _configs[job].ExportTraceListener.WriteLine(">>> AddImageToCell", false);

                        var imageProperties = (ImageProperties)Marshal.PtrToStructure(props, typeof(ImageProperties));

                        var wordImage = new WordImage();

                        wordImage.Properties.Position.Set(
                            WordConverter.ConvertToEMUS(imageProperties.left), //1 inch = 914400 EMUS
                            WordConverter.ConvertToEMUS(imageProperties.top),
                            WordConverter.ConvertToEMUS(imageProperties.right - imageProperties.left),
                            WordConverter.ConvertToEMUS(imageProperties.bottom - imageProperties.top));

                        _configs[job].ExportTraceListener.WriteLine(wordImage.Properties.Position);

                        if (imageProperties.borderWeight != 0.0)
                        {
                            wordImage.Properties.StrokeWeight = imageProperties.borderWeight;
                            wordImage.Properties.StrokeColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)imageProperties.borderColor));
                        }

                        wordImage.Properties.FileName = imageProperties.fileName;
                        wordImage.Properties.IsGauge = imageProperties.isGauge;

                        wordImage.InTable = true;

                        wordImage.Properties.MainDocumentPart = _configs[job].Document.GetDocumentPart();

                        // The main document part is set before SerializeTable, which runs here.
                        _configs[job].LastTableCell.AddObjectToCell(wordImage.SerializeTable());

                        // After the image is added, the cell's top and bottom margins are set to
                        // 0, overriding whatever AddCell set.
                        _configs[job].LastTableCell.CellMargin.MarginTop = 0;
                        _configs[job].LastTableCell.CellMargin.MarginBottom = 0;

                        _configs[job].ExportTraceListener.WriteLine("<<< AddImageToCell", false);
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        /// <summary>
        /// This function is used to save the actual table and flush its serialized contents into the mainwordpage.
        /// </summary>
        /// <param name="job">Id of the word export.</param>
        /// <param name="table">Id of the table.</param>
        /// <returns>returns true if successful.</returns>
        public static bool SaveTable([MarshalAs(UnmanagedType.I4)]
                                         [In] int job,
                                         [MarshalAs(UnmanagedType.I4)]
                                         [In] int table)
        {
            // Finishes a table: it sorts the job's collected cell edges, serializes the table and
            // clears the per-row cell map so the next table starts with an empty one. The table
            // itself stays in Tables after saving. The method returns false for an unknown job or
            // table id; exceptions are logged and rethrown.
            bool bRetrunStatus = false;

            try
            {
                if (_configs.ContainsKey(job) && _configs[job].Tables.ContainsKey(table))
                {
                    _configs[job].ExportTraceListener.WriteLine(">>> SaveTable", false);



                    _configs[job].ExportTraceListener.WriteLine("TableID: " + table.ToString(), false);

                    // Sorting comes before Serialize, so the edges are in ascending order when the
                    // table is serialized.
                    _configs[job].CellCoordinates.Sort();

                    _configs[job].Tables[table].Serialize();

                    _configs[job].Cells.Clear();

                    bRetrunStatus = true;

                    _configs[job].ExportTraceListener.WriteLine("<<< SaveTable", false);
                }
            }
            catch (Exception ex)
            {
                LogExceptionDetails(ex, job);
                throw;
            }
            return bRetrunStatus;
        }

        public static long AddRtfText([MarshalAs(UnmanagedType.I4)]
                                          [In] int job,
                                          [MarshalAs(UnmanagedType.LPWStr)]
                                          [In] string fileName,
                                          IntPtr props)
        {
            // Imports an RTF file into a positioned text box written straight to the current page.
            // The box is positioned and filled as in AddTextArea, but its border weight is stored
            // raw. The file's bytes are copied into a new alternative-format import part of the
            // main document, and an AltChunk referencing that part's relationship id is attached
            // to the box; altChunk content is converted by the application that opens the
            // document. A missing file returns -1 with nothing traced. Otherwise the return is the
            // job's current TextAreaCount, not a new handle.
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {

                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        if (File.Exists(fileName))
                        {



                            _configs[job].ExportTraceListener.WriteLine(">>> AddRtfText", false);

                            var rectProperties = (RectProperties)Marshal.PtrToStructure(props, typeof(RectProperties));

                            CheckPageNumber(job, rectProperties.pageNo);
                            var wordTextArea = new WordTextArea();


                            wordTextArea.Properties.Position.Set(
                                WordConverter.ConvertToEMUS(rectProperties.left), //1 inch = 914400 EMUS
                                WordConverter.ConvertToEMUS(rectProperties.top),
                                WordConverter.ConvertToEMUS(rectProperties.right - rectProperties.left), //720000 EMUS = 0.787
                                WordConverter.ConvertToEMUS(rectProperties.bottom - rectProperties.top));

                            _configs[job].ExportTraceListener.WriteLine(wordTextArea.Properties.Position);
                            System.Drawing.Color wColor = System.Drawing.ColorTranslator.FromWin32((int)rectProperties.borderColorLeft);
                            wordTextArea.Properties.StrokeColor.Set(wColor.R, wColor.G, wColor.B);
                            wordTextArea.Properties.StrokeWeight = ((double)rectProperties.borderWeightLeft);

                            wordTextArea.Properties.FillType = rectProperties.fillPattern;

                            switch (rectProperties.fillPattern)
                            {
                                case 1:
                                    wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.Solid;
                                    wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                                    break;
                                case 2:
                                case 3:
                                    wordTextArea.Properties.PropertyFill.FillType = FillTypeValues.GradientHorizontal;
                                    wordTextArea.Properties.PropertyFill.FillColor = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.backgroundFillPatternColor));
                                    wordTextArea.Properties.PropertyFill.FillColor2 = new HexColor(System.Drawing.ColorTranslator.FromWin32((int)rectProperties.foregroundFillPatternColor));
                                    break;
                            }

                            // Each call adds a separate import part, so the same file imported
                            // twice is stored twice in the package.
                            var altChunkPart = _configs[job].Document.GetDocumentPart().AddAlternativeFormatImportPart(AlternativeFormatImportPartType.Rtf);


                            // The file is opened read-only and closed by the using block once
                            // FeedData has copied it into the package part.
                            using (System.IO.FileStream fileStream = System.IO.File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                            {
                                altChunkPart.FeedData(fileStream);
                            }

                            wordTextArea.Properties.AltChunk = new AltChunk();

                            // GetIdOfPart returns the relationship id that links the main document
                            // to the new part; the AltChunk needs it to find the RTF data.
                            wordTextArea.Properties.AltChunk.Id = _configs[job].Document.GetDocumentPart().GetIdOfPart(altChunkPart);

                            _configs[job].CurrentWordPage.AppendElement(wordTextArea.Properties, wordTextArea.Serialize());

                            ReturnValue = (int)_configs[job].TextAreaCount;

                            _configs[job].ExportTraceListener.WriteLine("<<< AddRtfText", false);

                        }
                        else
                        {
                            ReturnValue = -1;
                        }
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        /// <summary>
        /// Overload for table cells. The RTF file goes into the package the same way, but the
        /// AltChunk is appended to LastTableCell. The cell's top and bottom margins are zeroed, and
        /// the parent row's height rule becomes at-least, so the row can grow to fit the imported
        /// text rather than being clipped at an exact height. It returns -1 when the file does not
        /// exist and 0 otherwise.
        /// </summary>
        public static long AddRtfText([MarshalAs(UnmanagedType.I4)]
                                          [In] int job,
                                          [MarshalAs(UnmanagedType.LPWStr)]
                                          [In] string fileName)
        {
            long ReturnValue = 0;

            lock (_lockForConfigs)
            {

                try
                {
                    if (_configs.ContainsKey(job))
                    {
                        if (File.Exists(fileName))
                        {
                            _configs[job].ExportTraceListener.WriteLine(">>> AddRtfTextToCell", false);

                            var altChunkPart = _configs[job].Document.GetDocumentPart().AddAlternativeFormatImportPart(AlternativeFormatImportPartType.Rtf);


                            using (System.IO.FileStream fileStream = System.IO.File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                            {
                                altChunkPart.FeedData(fileStream);
                            }

                            var altChunkTable = new AltChunk();

                            altChunkTable.Id = _configs[job].Document.GetDocumentPart().GetIdOfPart(altChunkPart);

                            _configs[job].LastTableCell.CellMargin.MarginTop = 0;
                            _configs[job].LastTableCell.CellMargin.MarginBottom = 0;

                            // This overrides an exact rule that AddRow may have set when
                            // useExactHeight was true.
                            _configs[job].LastTableCell.ParentRow.HeightRuleValues = HeightRuleValues.AtLeast;

                            _configs[job].LastTableCell.AddObjectToCell(altChunkTable);

                            _configs[job].ExportTraceListener.WriteLine("<<< AddRtfTextToCell", false);
                        }
                        else
                        {
                            ReturnValue = -1;
                        }
                    }
                }
                catch (Exception ex)
                {
                    LogExceptionDetails(ex, job);
                    throw;
                }
            }

            return ReturnValue;
        }

        #endregion
    }
}
