/*
 * Runs the wizard's unique-item calculation on a background worker and holds the helpers around
 * that work: a logger, a static thread-safe result map, thread lookup and abort helpers, a debug
 * dump of a result table, and plain holders for order-code rows. DoWork receives a ThreadInterface
 * as the worker argument, copies the wizard's current order code onto its Helper, runs
 * CalculateUniqueItems and returns the outcome through e.Result. Dispose calls StopCalculation
 * before it disposes the worker. The nested data classes fill their properties field by field in
 * their constructors, and many numeric fields start as NaN and text fields as empty strings.
 */
using CYSADEX.Business.Product;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Threading;
using Tools.Interchange;
using CYSADEX.Core.Settings;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {

        #region trace

        /// <summary>
        ///     Used to show status information
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ProductWizard).FullName);

        private static readonly string LogTypeName = "ProductWizard";

        #endregion trace

        #region thread stuff

        /// <summary>
        /// Bundles the two inputs DoWork needs into one object, because the worker passes only a
        /// single argument through DoWorkEventArgs.Argument.
        /// </summary>
        private class ThreadInterface
        {
            /// <summary>
            /// The wizard whose Helper and WizardOrderCode DoWork reads and writes, so that state
            /// is touched from the worker thread while the calculation runs.
            /// </summary>
            public ProductWizard wizardObject;
            /// <summary>
            /// Passed unchanged to Helper.CalculateUniqueItems as the set of items to evaluate.
            /// </summary>
            public List<SearchData> items2Calculate;
        }

        /// <summary>
        /// Static, so one dictionary is shared by every ProductWizard instance and every thread.
        /// ConcurrentDictionary lets several threads add or read IOrderCode results by string key
        /// without extra locking.
        /// </summary>
        protected static readonly ConcurrentDictionary<string, IOrderCode> resultfromThread = new ConcurrentDictionary<string, IOrderCode>();

        #endregion thread stuff

        #region table helper

        /// <summary>
        /// Writes the whole result table to the Debug log: first a header line of column captions,
        /// then one pipe-separated line per row. Every column named below must exist in the table,
        /// or the DataRow indexer throws ArgumentException.
        /// </summary>
        private static void ShowResults(DataTable endResultTable)
        {

            // The captions are display text only and do not all match the column names read below,
            // for example "Acoustic_parent" labels the AcousticParent column and "dp_st_min"
            // labels Dp_st_min.
            Log.Debug(" ID| V_configble| Variant_oc_text| oc2_text| Type| p01_o00| p01_o01|p01_o02| p01_o03| p01_o04| "
                    + "p02_o01| p02_o02| p02_o03| p03_o01| p04_o01| p05_o01| p05_o02| p07_o01| p12_o01| p13_o01| p13_o02| p13_o03| p13_o04| p15_o01| p15_o02| SerieAlias| Acoustic_parent| GroupID| GroupIndex| "
                    + "V_alt| VVs| "
                    + "Vmin| Vmax| Vmin_min| Vmax_max| Vmin_list| Vmax_list| V_acoust| Room_Lp| Dp_st| "
                    + "Air_check| Case_check| Dp_min_check| Room_check| "
                    + "Air_Lw| Air_Lp| Case_Lw| Case_Lp| dp_st_min| "
                    + "Constr.| Size| VDI6022| Upstream| "
                    + "Medium| Actuator| Analogue| Digital| Type2| "
                    + "OC2_p01_o01| OC2_p02_o01| OC2_p02_o02| OC2_p02_o03| OC2_p02_o04| OC2_p03_o01| OC2_p04_o01| p08_o01| p08_o02| "
                    + "p08_o03| p08_o04| p08_o05| p08_o06| p08_o07| p08_o08| p08_o09| p08_o10| p08_o11| p08_o12| "
                    + "p08_o013| p08_o14| p08_o15| p08_o16| p08_o17| p08_o18| p08_o19| p08_o20| p08_o21| p08_o22| "
                    + "Variant_image| Subposition_image| Attachment| Case_leakage| Damper_leakage| Variant_oc_text1| Variant_oc_text2| Unit_image| Attachment_image| Silencer_variant");

            // Rows are logged in the table's current row order, and an empty table logs only the
            // header.
            foreach (DataRow row in endResultTable.Rows)
            {
                // Numeric columns are unboxed with (double) and then cast to int, so each of them
                // must hold a boxed double (DBNull or a boxed int throws InvalidCastException),
                // and the fraction is cut toward zero: 812.7 logs as 812 and -3.9 as -3. Vmin,
                // Vmax, the Air/Case sound values and dp_st_min get a label prefix such as
                // 'Vmin:812' inside the quotes.
                Log.Debug(
                    $" '{row["Id"]}'|  '{row["Variant_configurable"]}' |  '{row["Variant_oc_text"]}' |  '{row["oc2_text"]}'| '{row["Type"]}'| '{row["OC_p01_o00"]}'|  '{row["OC_p01_o01"]}'|'{row["OC_p01_o02"] }'| '{row["OC_p01_o03"]}'| '{row["OC_p01_o04"]}'| " +
                    $"'{row["OC_p02_o01"]}'| '{row["OC_p02_o02"]}'| '{row["OC_p02_o03"]}'| '{row["OC_p03_o01"]}'| '{row["OC_p04_o01"]}'| '{row["OC_p05_o01"]}'|" +
                    $" '{row["OC_p05_o02"]}'| '{row["OC_p07_o01"]}'| " +
                    $"'{row["OC_p12_o01"]}'| '{row["OC_p13_o01"]}'| '{row["OC_p13_o02"]}'| '{row["OC_p13_o03"]}'| '{row["OC_p13_o04"]}'| " +
                    $"'{row["OC_p15_o01"]}'| '{row["OC_p15_o02"]}'| " +
                    $"'{row["SerieAlias"]}'| '{row["AcousticParent"]}'| '{row["GroupID"]}'| '{row["GroupIndex"]}'| '{row["V_alternative"]}'| '{row["VVS"]}'| " +
                    "'" + $"Vmin:{(int)((double)row["Vmin"])}" + "'" + $"| '" + $"Vmax:{(int)((double)row["Vmax"])}" + "'" + $"| '{(int)(double)row["Vmin_min"]}'|" +
                    $" '{(int)(double)row["Vmax_max"]}'| '{(int)(double)row["Vmin_list"]}'| '{(int)(double)row["Vmax_list"]}'| '{(int)(double)row["V_acoust"]}'| " +
                    $"'{(int)(double)row["Room_Lp"]}'|'{(int)(double)row["Dp_st"]}'| '{row["Air_check"]}'| '{row["Case_check"]}'| '{row["Dp_min_check"]}'| " +
                    $"'{row["Room_check"]}'| " +
                    "'" + $"Air_Lw:{(int)(double)row["Air_Lw"]}" + "'" + $"| '" + $"Air_Lp:{(int)(double)row["Air_Lp"]}" + "'" + $"| '" + $"Case_Lw:{(int)(double)row["Case_Lw"]}" + "'" +
                    $"| " +
                    $"'{$"Case_Lp:{(int)(double)row["Case_Lp"]}"}'| '{$"dp_st_min:{(int)(double)row["Dp_st_min"]}"}'| " +
                    $"'{row["Construction"]}'| '{row["Size"]}'| '{row["VDI6022"]}'| '{row["Upstream"]}'| " +
                    $"'{row["Medium"]}'| '{row["Actuator"]}'| '{row["Analogue"]}'| '{row["Digital"]}'| " +
                    $"'{row["Type2"]}'| '{row["OC2_p01_o01"]}'| '{row["OC2_p02_o01"]}'| '{row["OC2_p02_o02"]}'| '{row["OC2_p02_o03"]}'| '{row["OC2_p02_o04"]}'| '{row["OC2_p03_o01"]}'| " +
                    $"'{row["OC2_p04_o01"]}'|" +
                    $" '{row["Oc_p08_o01"]}'| '{row["Oc_p08_o02"]}'| '{row["Oc_p08_o03"]}'| '{row["Oc_p08_o04"]}'| '{row["Oc_p08_o05"]}'| " +
                    $"'{row["Oc_p08_o06"]}'| '{row["Oc_p08_o07"]}'| '{row["Oc_p08_o08"]}'| '{row["Oc_p08_o09"]}'| '{row["Oc_p08_o10"]}'|" +
                    $" '{row["Oc_p08_o11"]}'| '{row["Oc_p08_o12"]}'| '{row["Oc_p08_o13"]}'| '{row["Oc_p08_o14"]}'| '{row["Oc_p08_o15"]}'| " +
                    $"'{row["Oc_p08_o16"]}'| '{row["Oc_p08_o17"]}'| '{row["Oc_p08_o18"]}'| '{row["Oc_p08_o19"]}'| '{row["Oc_p08_o20"]}'| '{row["Oc_p08_o21"]}'| '{row["Oc_p08_o22"]}'| " +
                    $"'{row["Variant_image"]}'| '{row["Subposition_image"]}'| '{row["Attachment"]}'| '{row["Case_leakage"]}'| '{row["Damper_leakage"]}'| " +
                    $"'{row["Variant_oc_text1"]}'| '{row["Variant_oc_text2"]}'| '{row["Unit_image"]}'| '{row["Attachment_image"]}'| '{row["Silencer_variant"]}'"
                );
            }
        }

        #endregion table helper
        #region threadhelper

        private void worker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {

        }

        /// <summary>
        /// Matches the DoWorkEventHandler signature and runs on a worker thread, not the caller's
        /// thread. The first parameter is the event sender and is not used; the input comes from
        /// e.Argument instead.
        /// </summary>
        private void DoWork(object threadInterface, DoWorkEventArgs e)
        {
            // e.Argument must be a ThreadInterface, or this cast throws InvalidCastException and
            // the worker reports that exception as its error.
            var i = (ThreadInterface)e.Argument;
            var list2Compute = i.items2Calculate;
            var caller = i.wizardObject;

            // Must come before the calculation so that CalculateUniqueItems runs against the
            // wizard's current order code rather than one left over from a previous run.
            caller.Helper.CurrentWizardOrderCode = caller.WizardOrderCode;
            var result = caller.Helper.CalculateUniqueItems(list2Compute);
            // Whatever CalculateUniqueItems returns is stored here, and the worker hands it to its
            // completion handler as the result.
            e.Result = result;
        }

        /// <summary>
        /// Removes the thread with the given name from ThreadList and logs its managed id. Thread
        /// names must be unique within the list for this lookup to work.
        /// </summary>
        private void removeThreadfromList(string name)
        {
            // SingleOrDefault returns null when no thread has the name and throws
            // InvalidOperationException when two or more threads share it.
            var thread = ThreadList.Where(t => { return (t.Name == name ? true : false); }).SingleOrDefault();
            ThreadList.Remove(thread);
            // Uses the thread reference found above, so the id is still readable after the thread
            // has left the list.
            Log.Debug($" thread '{thread.ManagedThreadId}' removed from list ");
        }

        /// <summary>
        /// Aborts the given thread if it is still running and does nothing if it has not started or
        /// has already finished.
        /// </summary>
        public void CancelRunningThread(Thread thread)
        {
            if (thread.IsAlive)
            {
                // The thread's own name is passed as the abort state, so the aborted thread can
                // read it from ThreadAbortException.ExceptionState.
                thread.Abort(thread.Name);
            }

        }

        #endregion threadhelper

        /// <summary>
        /// Stops any running calculation first and only then disposes the worker, so the worker is
        /// not released while the calculation it drives is still in progress.
        /// </summary>
        public void Dispose()
        {
            StopCalculation();
            _worker.Dispose();
        }

        #region Unused Database Access Models

        /// <summary>
        /// Row holder that derives from ProductWizardSearch_1_SilencerTypesLegacy and redeclares
        /// most of its properties with new, and that is built from a
        /// ProductWizardSearch_1_TypesLegacy row.
        /// </summary>
        private class ProductWizardSearch_1_Types_with_silencersAndControlUnit : ProductWizardSearch_1_SilencerTypesLegacy
        {
            #region Interface: IOrderCodeWithText

            /// <summary>
            /// Because these properties are declared with new, they hide the base members instead
            /// of overriding them: code that holds this object through the base type reads the base
            /// properties, which this constructor leaves untouched.
            /// </summary>
            public new int Id { get; set; } = default(int);

            public new string Type { get; set; }


            public new string Oc_p01_o00 { get; set; } = string.Empty;
            public new string Oc_p01_o01 { get; set; } = string.Empty;

            public new string Oc_p02_o01 { get; set; } = string.Empty;
            public new string Oc_p02_o02 { get; set; } = string.Empty;
            public new string Oc_p02_o03 { get; set; } = string.Empty;

            public new string Oc_p03_o01 { get; set; } = string.Empty;

            //Legacy Fan Controller
            public new string Oc_p04_o01 { get; set; } = string.Empty;

            public new string V_alternative { get; set; } = String.Empty;

            public new string VVS { get; set; } = String.Empty;

            /// <summary>
            /// Unlike the NaN defaults below, this backing field and _Vmax start at 0.0, the
            /// default for double.
            /// </summary>
            private double _Vmin;
            public new double Vmin
            {
                get => _Vmin;
                set => _Vmin = value;
            }

            private double _Vmax;
            public new double Vmax
            {
                get => _Vmax;
                set => _Vmax = value;
            }
            /// <summary>
            /// NaN is the default for values the input row does not supply; any comparison with NaN
            /// is false, so range checks treat these values as failing until they are set.
            /// </summary>
            public new double Vmin_min { get; set; } = double.NaN;
            public new double Vmax_max { get; set; } = double.NaN;
            public new double Vmin_list { get; set; } = double.NaN;
            public new double Vmax_list { get; set; } = double.NaN;

            public new double V_acoust { get; set; } = Double.NaN;
            public new double Velocity { get; set; } = double.NaN; //No use anymore

            public new double Room_Lp { get; set; } = double.NaN;
            public new double Dp_st { get; set; } = double.NaN;
            public new string Air_check { get; set; } = string.Empty;
            public new string Case_check { get; set; } = string.Empty;
            public new string Dp_min_check { get; set; } = string.Empty;
            public new string Room_check { get; set; } = string.Empty;
            #endregion Interface: IOrderCodeWithText

            public new string Silencer_category { get; set; } = string.Empty;
            public new string Market { get; set; }
            public new Guid Silencer_group_id { get; set; } = Guid.Empty;
            public new Guid Silencer_id { get; set; } = Guid.Empty;
            public new int Silencer_serie_id { get; set; }

            public new string Oc2_text { get; set; } = string.Empty;
            public new string Unit_image2 { get; set; } = string.Empty;
            public new string Type2 { get; set; } = String.Empty;
            public new string Oc2_p01_o01 { get; set; } = string.Empty;
            public new string Oc2_p01_o02 { get; set; }
            public new string Oc2_p01_o03 { get; set; }
            //FanController Configurable
            public new string Oc2_p02_o01 { get; set; } = string.Empty;
            public new string Oc2_p02_o02 { get; set; } = string.Empty;
            public new string Oc2_p02_o03 { get; set; } = string.Empty;
            public new string Oc2_p02_o04 { get; set; } = string.Empty;

            //Unused Fancontroller
            public new string Oc2_p03_o01 { get; set; } = string.Empty;
            //Legacy Fan Controller
            public new string Oc2_p04_o01 { get; set; } = string.Empty;

            #region constructor
            /// <summary>
            /// Copies identity, type, order-code, flow and silencer fields from the input and
            /// clears the rest: text becomes empty and Room_Lp and Dp_st become NaN. V_acoust and
            /// Velocity are not assigned and keep NaN.
            /// </summary>
            public ProductWizardSearch_1_Types_with_silencersAndControlUnit(ProductWizardSearch_1_TypesLegacy input)
            {
                // A null input leaves every property at its initializer value, so the object is
                // still fully constructed, with Id 0 and Type null.
                if (input == null)
                    return;

                this.Id = input.Id;
                this.Type = input.Type;
                this.Oc_p01_o00 = input.Oc_p01_o00;
                this.Oc_p01_o01 = input.Oc_p01_o01;
                this.Oc_p02_o01 = input.Oc_p02_o01;
                this.Oc_p02_o02 = input.Oc_p02_o02;
                this.Oc_p02_o03 = input.Oc_p02_o03;
                // Oc_p03_o01 is set to empty whatever the input holds.
                this.Oc_p03_o01 = string.Empty; //Has no meaning anymore
                this.Oc_p04_o01 = input.Oc_p04_o01;
                this.V_alternative = string.Empty;
                this.VVS = string.Empty;
                this.Vmin = input.Vmin;
                this.Vmax = input.Vmax;
                // The input's single Vmin/Vmax pair becomes all three ranges: with Vmin 100 and
                // Vmax 800, Vmin, Vmin_min and Vmin_list are 100, and Vmax, Vmax_max and Vmax_list
                // are 800.
                this.Vmin_min = input.Vmin;
                this.Vmax_max = input.Vmax;
                this.Vmin_list = input.Vmin;
                this.Vmax_list = input.Vmax;
                this.Room_Lp = Double.NaN;
                this.Dp_st = Double.NaN;
                this.Air_check = string.Empty;
                this.Case_check = string.Empty;
                this.Dp_min_check = string.Empty;
                this.Room_check = string.Empty;
                this.Silencer_category = input.Silencer_category;
                this.Market = string.Empty;
                this.Silencer_group_id = input.Silencer_group_id;
                this.Silencer_id = input.Silencer_id;
                this.Silencer_serie_id = input.Silencer_serie_id;
                this.Oc2_text = string.Empty;
                // Unit_image is not redeclared in this class, so this writes the inherited
                // property; the redeclared Unit_image2 keeps its empty-string default.
                this.Unit_image = string.Empty;
                this.Type2 = String.Empty;
                this.Oc2_p01_o01 = string.Empty;
                this.Oc2_p01_o02 = string.Empty;
                this.Oc2_p01_o03 = string.Empty;
                this.Oc2_p02_o01 = string.Empty;
                this.Oc2_p02_o02 = string.Empty;
                this.Oc2_p02_o03 = string.Empty;
                this.Oc2_p02_o04 = string.Empty;
                this.Oc2_p03_o01 = string.Empty;
                this.Oc2_p04_o01 = string.Empty;
            }
            #endregion constructor

        }

        #endregion Unused Database Access Models

        #region All_Unique_data
        /// <summary>
        /// Flat row of order-code, flow, acoustic check and silencer values. It has one constructor
        /// that takes every value explicitly and one that copies another instance.
        /// </summary>
        private class AllUniqueData
        {
            #region Interface: IOrderCodeWithText
            /// <summary>
            /// Id starts at -1 and Silencer_serie_id at -1, and the two Guids start as Guid.Empty,
            /// so an instance built from a null input carries these values.
            /// </summary>
            public int Id { get; set; } = -1;

            public string Type { get; set; }

            public string Oc_p01_o00 { get; set; } = string.Empty;
            public string Oc_p01_o01 { get; set; } = string.Empty;

            public string Oc_p02_o01 { get; set; } = string.Empty;
            public string Oc_p02_o02 { get; set; } = string.Empty;
            public string Oc_p02_o03 { get; set; } = string.Empty;

            public string Oc_p03_o01 { get; set; }
            //Legacy Fan Controller / Fan Control
            public string Oc_p04_o01 { get; set; }

            public string V_alternative { get; set; } = string.Empty;

            public string VVS { get; set; } = string.Empty;

            /// <summary>
            /// Vmin and Vmax start as NaN here, which differs from the 0.0 default in the class
            /// above.
            /// </summary>
            private double _Vmin = double.NaN;
            public double Vmin
            {
                get => _Vmin;
                set => _Vmin = value;
            }

            private double _Vmax = double.NaN;
            public double Vmax
            {
                get => _Vmax;
                set => _Vmax = value;
            }
            public double Vmin_min { get; set; } = double.NaN;
            public double Vmax_max { get; set; } = double.NaN;
            public double Vmin_list { get; set; } = double.NaN;
            public double Vmax_list { get; set; } = double.NaN;

            public double V_acoust { get; set; } = double.NaN;
            /// <summary>
            /// Velocity has no initializer and starts at 0.0, not NaN like the other numeric
            /// fields.
            /// </summary>
            public double Velocity { get; set; } //No use anymore

            public double Room_Lp { get; set; } = double.NaN;
            public double Dp_st { get; set; } = double.NaN;
            public string Air_check { get; set; } = string.Empty;
            public string Case_check { get; set; } = string.Empty;
            public string Dp_min_check { get; set; } = string.Empty;
            public string Room_check { get; set; } = string.Empty;
            #endregion Interface: IOrderCodeWithText

            //new Silencer vars:
            public string Silencer_category { get; set; }
            public Guid Silencer_group_id { get; set; } = Guid.Empty;
            public Guid Silencer_id { get; set; } = Guid.Empty;
            public int Silencer_serie_id { get; set; } = -1;

            #region Interface: IOrderCodeWithText
            public string Oc2_text { get; set; }
            public string Unit_image2 { get; set; }
            public string Type2 { get; set; } = string.Empty;
            public string Oc2_p01_o01 { get; set; } = string.Empty;
            public string Oc2_p02_o01 { get; set; } = string.Empty;
            public string Oc2_p02_o02 { get; set; } = string.Empty;
            public string Oc2_p02_o03 { get; set; } = string.Empty;
            public string Oc2_p02_o04 { get; set; } = string.Empty;

            //Unused Fancotroller
            public string Oc2_p03_o01 { get; set; }

            //Legacy Fan Controller
            public string Oc2_p04_o01 { get; set; } = string.Empty;
            #endregion Interface: IOrderCodeWithText

            #region constructor
            /// <summary>
            /// Assigns each parameter to the property of the same name. Properties without a
            /// parameter keep their initializers: Oc2_p04_o01 stays empty, and Oc_p03_o01,
            /// Silencer_category, Oc2_text, Unit_image2 and Oc2_p03_o01 stay null.
            /// </summary>
            public AllUniqueData(int id, string type, string oc_p01_o00, string oc_p01_o01, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03, string type2, string oc2_p01_o01, string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04, string oc_p04_o01, string v_alternative, string vVS, double vmin, double vmax, double vmin_min, double vmax_max, double vmin_list, double vmax_list, double v_acoust, double velocity, double room_Lp, double dp_st, string air_check, string case_check, string dp_min_check, string room_check, Guid silencer_group_id, Guid silencer_id, int silencer_serie_id)
            {
                this.Id = id;
                this.Type = type;
                this.Oc_p01_o00 = oc_p01_o00;
                this.Oc_p01_o01 = oc_p01_o01;
                this.Oc_p02_o01 = oc_p02_o01;
                this.Oc_p02_o02 = oc_p02_o02;
                this.Oc_p02_o03 = oc_p02_o03;
                this.Type2 = type2;
                this.Oc2_p01_o01 = oc2_p01_o01;
                this.Oc2_p02_o01 = oc2_p02_o01;
                this.Oc2_p02_o02 = oc2_p02_o02;
                this.Oc2_p02_o03 = oc2_p02_o03;
                this.Oc2_p02_o04 = oc2_p02_o04;
                this.Oc_p04_o01 = oc_p04_o01;
                this.V_alternative = v_alternative;
                this.VVS = vVS;
                this.Vmin = vmin;
                this.Vmax = vmax;
                this.Vmin_min = vmin_min;
                this.Vmax_max = vmax_max;
                this.Vmin_list = vmin_list;
                this.Vmax_list = vmax_list;
                this.V_acoust = v_acoust;
                this.Velocity = velocity;
                this.Room_Lp = room_Lp;
                this.Dp_st = dp_st;
                this.Air_check = air_check;
                this.Case_check = case_check;
                this.Dp_min_check = dp_min_check;
                this.Room_check = room_check;
                this.Silencer_group_id = silencer_group_id;
                this.Silencer_id = silencer_id;
                this.Silencer_serie_id = silencer_serie_id;

            }
            /// <summary>
            /// Copy constructor that assigns the same properties as the full constructor plus
            /// Oc2_p04_o01. Oc_p03_o01, Silencer_category, Oc2_text, Unit_image2 and Oc2_p03_o01
            /// are not copied and keep their defaults, and a null input leaves the new object
            /// entirely at its defaults.
            /// </summary>
            public AllUniqueData(AllUniqueData input)
            {
                if (input == null)
                    return;

                this.Id = input.Id;
                this.Type = input.Type;
                this.Oc_p01_o00 = input.Oc_p01_o00;
                this.Oc_p01_o01 = input.Oc_p01_o01;
                this.Oc_p02_o01 = input.Oc_p02_o01;
                this.Oc_p02_o02 = input.Oc_p02_o02;
                this.Oc_p02_o03 = input.Oc_p02_o03;
                this.Type2 = input.Type2;
                this.Oc2_p01_o01 = input.Oc2_p01_o01;
                this.Oc2_p02_o01 = input.Oc2_p02_o01;
                this.Oc2_p02_o02 = input.Oc2_p02_o02;
                this.Oc2_p02_o03 = input.Oc2_p02_o03;
                this.Oc2_p02_o04 = input.Oc2_p02_o04;
                this.Oc2_p04_o01 = input.Oc2_p04_o01;
                this.Oc_p04_o01 = input.Oc_p04_o01;
                this.V_alternative = input.V_alternative;
                this.VVS = input.VVS;
                this.Vmin = input.Vmin;
                this.Vmax = input.Vmax;
                this.Vmin_min = input.Vmin_min;
                this.Vmax_max = input.Vmax_max;
                this.Vmin_list = input.Vmin_list;
                this.Vmax_list = input.Vmax_list;
                this.V_acoust = input.V_acoust;
                this.Velocity = input.Velocity;
                this.Room_Lp = input.Room_Lp;
                this.Dp_st = input.Dp_st;
                this.Air_check = input.Air_check;
                this.Case_check = input.Case_check;
                this.Dp_min_check = input.Dp_min_check;
                this.Room_check = input.Room_check;
                this.Silencer_group_id = input.Silencer_group_id;
                this.Silencer_id = input.Silencer_id;
                this.Silencer_serie_id = input.Silencer_serie_id;
            }

            #endregion constructor
        }

        #endregion all_unique_data

        /// <summary>
        /// Smaller row that keeps only the type and order-code columns plus the flow bounds
        /// Vmin_min, Vmax and Vmax_max. It has a full-value constructor and a copy constructor.
        /// </summary>
        private class GroupIDData
        {
            #region Interface: IOrderCodeWithText
            public int Id { get; set; } = -1;

            public string Type { get; set; }

            public string Oc_p01_o00 { get; set; } = string.Empty;
            public string Oc_p01_o01 { get; set; } = string.Empty;

            public string Oc_p02_o01 { get; set; } = string.Empty;
            public string Oc_p02_o02 { get; set; } = string.Empty;
            public string Oc_p02_o03 { get; set; } = string.Empty;

            /// <summary>
            /// All three flow bounds start as NaN, so an instance built from a null input has no
            /// usable range.
            /// </summary>
            public double Vmin_min { get; set; } = double.NaN;
            public double Vmax { get; set; } = double.NaN;
            public double Vmax_max { get; set; } = double.NaN;
            #endregion Interface: IOrderCodeWithText

            public string Type2 { get; set; } = string.Empty;
            public string Oc2_p01_o01 { get; set; } = string.Empty;
            public string Oc2_p01_o02 { get; set; } = string.Empty;
            public string Oc2_p01_o03 { get; set; } = string.Empty;
            public string Oc2_p02_o01 { get; set; } = string.Empty;
            public string Oc2_p02_o02 { get; set; } = string.Empty;
            public string Oc2_p02_o03 { get; set; } = string.Empty;
            public string Oc2_p02_o04 { get; set; } = string.Empty;

            #region constructor
            /// <summary>
            /// Takes every property as a parameter, so unlike AllUniqueData no property is left at
            /// its initializer after this constructor runs.
            /// </summary>
            public GroupIDData(int id, string type, string oc_p01_o00, string oc_p01_o01, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03, double vmin_min, double vmax, double vmax_max, string type2, string oc2_p01_o01, string oc2_p01_o02, string oc2_p01_o03, string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04)
            {
                this.Id = id;
                this.Type = type;
                this.Oc_p01_o00 = oc_p01_o00;
                this.Oc_p01_o01 = oc_p01_o01;
                this.Oc_p02_o01 = oc_p02_o01;
                this.Oc_p02_o02 = oc_p02_o02;
                this.Oc_p02_o03 = oc_p02_o03;
                this.Vmin_min = vmin_min;
                this.Vmax = vmax;
                this.Vmax_max = vmax_max;
                this.Type2 = type2;
                this.Oc2_p01_o01 = oc2_p01_o01;
                this.Oc2_p01_o02 = oc2_p01_o02;
                this.Oc2_p01_o03 = oc2_p01_o03;
                this.Oc2_p02_o01 = oc2_p02_o01;
                this.Oc2_p02_o02 = oc2_p02_o02;
                this.Oc2_p02_o03 = oc2_p02_o03;
                this.Oc2_p02_o04 = oc2_p02_o04;
            }
            /// <summary>
            /// Copies all eighteen properties from the input; a null input leaves Id at -1, Type
            /// null and the other fields at their empty or NaN defaults.
            /// </summary>
            public GroupIDData(GroupIDData input)
            {
                if (input == null)
                    return;

                this.Id = input.Id;
                this.Type = input.Type;
                this.Oc_p01_o00 = input.Oc_p01_o00;
                this.Oc_p01_o01 = input.Oc_p01_o01;
                this.Oc_p02_o01 = input.Oc_p02_o01;
                this.Oc_p02_o02 = input.Oc_p02_o02;
                this.Oc_p02_o03 = input.Oc_p02_o03;
                this.Vmin_min = input.Vmin_min;
                this.Vmax = input.Vmax;
                this.Vmax_max = input.Vmax_max;
                this.Type2 = input.Type2;
                this.Oc2_p01_o01 = input.Oc2_p01_o01;
                this.Oc2_p01_o02 = input.Oc2_p01_o02;
                this.Oc2_p01_o03 = input.Oc2_p01_o03;
                this.Oc2_p02_o01 = input.Oc2_p02_o01;
                this.Oc2_p02_o02 = input.Oc2_p02_o02;
                this.Oc2_p02_o03 = input.Oc2_p02_o03;
                this.Oc2_p02_o04 = input.Oc2_p02_o04;


            }

            #endregion constructor
        }
    }



}
