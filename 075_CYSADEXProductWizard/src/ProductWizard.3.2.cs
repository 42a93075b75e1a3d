/*
 * Runs the acoustic calculation for the wizard on a BackgroundWorker and turns its output into the
 * result table for listeners. DoAsynchronousAcousticCalculation packs the wizard and
 * _search1Data2calculate into a ThreadInterface. DoWork sets the helper's order code and calls
 * CalculateUniqueItems on a worker thread. worker_RunWorkerCompleted inner-joins the calculated
 * rows back onto typesResultList by a fourteen-value key, derives the room checks, sorts, builds a
 * DataTable and raises CalculationCompleted or CalculationCancelled. Other helpers build
 * SearchData input, hand out group ids and per-group indexes, and dump the intermediate tables to
 * the debug log.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Threading;
using System.Collections.Concurrent;
using CYSADEX.Core.Extensions;
using ALMELIX.EMF.Tools.Interchange;
using NLog;
using IOrderCode = CYSADEX.Core.Model.IOC.IOrderCode;
using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        /// <summary>
        /// Logger named after the full type name, so NLog rules on that name control the Debug
        /// dumps written by the Show methods.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ProductWizard).FullName);
        private static readonly string LogTypeName = "ProductWizard";
        #region extendedviews MethodsHandling AsyncCalls Threaded

        /// <summary>
        /// Carries the wizard and the rows to calculate as one object, because RunWorkerAsync
        /// accepts a single argument; DoWork unpacks it from e.Argument.
        /// </summary>
        private class ThreadInterface
        {
            public ProductWizard wizardObject { get; set; }
            public List<SearchData> items2Calculate { get; set; }
        }

        /// <summary>
        /// Static, so one dictionary is shared by every ProductWizard instance; the concurrent type
        /// allows access from worker threads without extra locking.
        /// </summary>
        protected static readonly ConcurrentDictionary<string, IOrderCode> resultfromThread = new ConcurrentDictionary<string, IOrderCode>();

        private partial class ProductWizardSearch_1_Types_with_silencersAndControlUnit:ProductWizardSearch_SilencerVariantsLegacy
        {
            private int _Id;
            private string _Type;
            private double _Vmin;
            private double _Vmax;
            private string _Market;
            private Guid _Silencer_serie_id;


            public int Id 
            {
                get { return _Id; }
                set { _Id = value; }
            }

            public string Type 
            {
                get { return _Type; }
                set { _Type = value; }
            }
        }

        #endregion

        #region other methods for filtering and assembling ResultList
        /// <summary>
        /// Hands out a running index per GroupId. It takes the last index stored for the row's
        /// group, or 0 for a new group, appends that value plus one, stores the list back and
        /// returns the new value. Example: the first row of group 7 gets 1 and stores [1]; the next
        /// row of group 7 gets 2 and stores [1,2]. The out list is the stored list itself. Last()
        /// is safe because every list stored here holds at least one entry. groupIndexmanager must
        /// not be null.
        /// </summary>
        private static int GetGroupIndex(Dictionary<int, List<int>> groupIndexmanager, out List<int> currentGroupContent, ResultData resultsTempRow, out int highestGroupIndex)
        {
            highestGroupIndex = 0;

            if (groupIndexmanager.TryGetValue(resultsTempRow.GroupId, out currentGroupContent))
            {
                highestGroupIndex = currentGroupContent.Last();
            }
            else
            {
                currentGroupContent = new List<int>();
            }

            // The pre-increment sets highestGroupIndex to the new index before it is both stored
            // and returned.
            currentGroupContent.Add(++highestGroupIndex);
            // When the group already existed, this removes and re-adds the same list instance, so
            // the net effect is an insert-or-replace of the key.
            groupIndexmanager.Remove(resultsTempRow.GroupId); // clears the current group
            groupIndexmanager.Add(resultsTempRow.GroupId, currentGroupContent); //sets the updated index
            return highestGroupIndex;
        }

        /// <summary>
        /// Returns the Id of the group whose stored representative matches data on all fourteen
        /// fields below. With no match, data itself is added and becomes the representative, so its
        /// own Id is returned. Example: on an empty list, data with Id 12 is added and 12 is
        /// returned; a later row with Id 15 and the same values gets 12. A null list is created
        /// here and passed back through ref, so the caller keeps it for the next call.
        /// </summary>
        private static int GetGroupID(ref List<GroupIDData> dataList, GroupIDData data)
        {
            int groupId = -1;

            if (dataList == null)
            {
                dataList = new List<GroupIDData>();
            }

            List<GroupIDData> matches = dataList.Where(d =>
                d.Type == data.Type &&
                d.Oc_p01_o00 == data.Oc_p01_o00 &&
                d.Oc_p01_o01 == data.Oc_p01_o01 &&
                d.Oc_p02_o01 == data.Oc_p02_o01 &&
                d.Oc_p02_o02 == data.Oc_p02_o02 &&
                d.Oc_p02_o03 == data.Oc_p02_o03 &&
                d.Vmin_min == data.Vmin_min &&
                d.Vmax_max == data.Vmax_max &&
                d.Type2 == data.Type2 &&
                d.Oc2_p01_o01 == data.Oc2_p01_o01 &&
                d.Oc2_p02_o01 == data.Oc2_p02_o01 &&
                d.Oc2_p02_o02 == data.Oc2_p02_o02 &&
                d.Oc2_p02_o03 == data.Oc2_p02_o03 &&
                d.Oc2_p02_o04 == data.Oc2_p02_o04).ToList();

            // Entries are only added on the no-match path, so a list built by this method alone
            // holds one entry per key. The -1 result is reached only if the list was handed in
            // with duplicates already present.
            switch (matches.Count)
            {
                case 0:
                    dataList.Add(data);
                    groupId = data.Id;
                    break;
                case 1:
                    groupId = matches.FirstOrDefault().Id;
                    break;
                default:
                    groupId = -1;
                    break;
            }

            return groupId;
        }

        #endregion

        #region show data in trace

        /// <summary>
        /// Writes one pipe-separated Debug line per row of the first search table. Every named
        /// column must exist, or the indexer throws. Vmin and Vmax must hold boxed doubles: the
        /// (int)(double) unboxing throws InvalidCastException on DBNull or on any other type, and
        /// truncates toward zero, so 123.9 is logged as 123.
        /// </summary>
        private static void ShowTempTable(DataTable unionearch1TypesData_SilencerVariantsDataTab)
        {
            foreach (DataRow row in unionearch1TypesData_SilencerVariantsDataTab.Rows)
            {
                Log.Debug
                    (
                        $@" '{row["Id"]}'| '{row["Type"]}'| '{row["OC_p01_o00"]}'| '{row[
                                "OC_p01_o01"
                            ]}'| '{row["OC_p02_o01"]}'| '{row[
                                "OC_p02_o02"
                            ]}'|"
                        + $@"'{row["OC_p02_o03"]}'| '{row[
                                "OC_p04_o01"
                                ]}'| '{$"Vmin:{(int) (double) row["Vmin"]}"}'| '{$"Vmax:{(int) (double) row["Vmax"]}"}'| "
                        + $@"''{row["Silencer_category"]}'| '{row["Market"]}'| '{row["Silencer_group_id"]
                        }'| '{row["Silencer_id"]}'| '{row["Silencer_serie_id"]}'| '{row["Oc_text"]}'"
                        + $@"'{row["Unit_image"]}'| '{row["Type2"]}'| '{row["Oc2_p01_o01"]}'| '{row["Oc2_p02_o01"
                        ]}'| '{row["Oc2_p02_o02"]}'"
                        + $@"| '{row["Oc2_p02_o03"]}'| '{row["Oc2_p02_o04"]}'| '{row["Oc2_p03_o01"
                        ]}'| '{row["Oc2_p04_o01"]}'"
                    );
            }
        }

        #endregion

        /// <summary>
        /// Same row dump as ShowTempTable for the union table, which additionally carries the
        /// alternative volume columns, the min/max lists, Room_Lp and the three check columns. The
        /// same column-existence and double-unboxing requirements apply to Vmin and Vmax.
        /// </summary>
        private static void ShowUnionSearch1TypesDataTable(DataTable unionearch1TypesData_SilencerVariantsDataTab)
        {
            foreach (DataRow row in unionearch1TypesData_SilencerVariantsDataTab.Rows)
            {
                Log.Debug
                    (
                        $@" '{row["Id"]}'| '{row["Type"]}'| '{row["OC_p01_o00"]}'| '{row[
                                "OC_p01_o01"]}'| '{row["OC_p02_o01"]}'| '{row["OC_p02_o02"]}'|"
                        + $@"'{row["OC_p02_o03"]}'| '{row[
                            "OC_p04_o01"]}'| '{row["V_alternative"]}'| '{row["VVS"]}'| '{$"Vmin:{(int) (double) row["Vmin"]}"}'| '{$"Vmax:{(int) (double) row["Vmax"]}"}'| "
                        + $@"'{row["Vmin_min"]}'| '{row["Vmax_max"]}'| '{row["Vmin_list"]}'| '{row["Vmax_list"]}'| '{row["Room_Lp"]}'| '{row["Air_check"]}'| '{row["Case_check"]}'| '{row["Room_check"]
                        }'| "
                        + $@"'{row["Silencer_category"]}'| '{row["Market"]}'| '{row["Silencer_group_id"]}'| '{row["Silencer_id"]}'| '{row["Silencer_serie_id"]}'| '{row["Oc2_text"]}'| "
                        + $@"'{row["Unit_image2"]}'| '{row["Type2"]}'| '{row["Oc2_p01_o01"]}'| '{row["Oc2_p02_o01"]}'| '{row["Oc2_p02_o02"]}'| "
                        + $@"'{row["Oc2_p02_o03"]}'| '{row["Oc2_p02_o04"]}'| '{row["Oc2_p03_o01"]}'| '{row["Oc2_p04_o01"]}'"
                    );
            }
        }

        #region Wizard / SearchCalculation
        /// <summary>
        /// Builds one SearchData per input row as input for the acoustic calculation. Input order
        /// and duplicates are kept, and an empty input gives an empty list.
        /// </summary>
        private static List<SearchData> PrepareSearch1Data(List<ProductWizardSearch_1_Types_with_silencersAndControlUnit> allUnique)
        {
            List<SearchData> result = new List<SearchData>();

            foreach (ProductWizardSearch_1_Types_with_silencersAndControlUnit item in allUnique) 
            { 
                SearchData temp = new SearchData(null);

                temp.Id = item.Id;
                temp.Type = item.Type;
                // Null and empty order-code parts are both replaced by the same "nope" text, so
                // they compare as one value in the join in worker_RunWorkerCompleted and in any
                // other key comparison.
                temp.Oc_p01_o00 = string.IsNullOrEmpty(item.Oc_p01_o00) ? "nope" :  item.Oc_p01_o00;
                temp.Oc_p01_o01 = string.IsNullOrEmpty(item.Oc_p01_o01) ? "nope" : item.Oc_p01_o01;
                temp.Oc_p02_o01 = string.IsNullOrEmpty(item.Oc_p02_o01) ? "nope" : item.Oc_p02_o01;
                temp.Oc_p02_o02 = string.IsNullOrEmpty(item.Oc_p02_o02) ? "nope" : item.Oc_p02_o02;
                temp.Oc_p02_o03 = string.IsNullOrEmpty(item.Oc_p02_o03) ? "nope" : item.Oc_p02_o03;
                temp.Oc_p04_o01 = string.IsNullOrEmpty(item.Oc_p04_o01) ? "nope" : item.Oc_p04_o01;
                temp.Vmin = item.Vmin;
                temp.Vmax = item.Vmax;
                // The four acoustic levels start as NaN until the calculation fills them. Any >
                // comparison with NaN is false, so a NaN level left in a joined row produces "yes"
                // in the room checks.
                temp.Air_Lp = double.NaN;
                temp.Air_Lw = double.NaN;
                temp.Case_Lp = double.NaN;
                temp.Case_Lw = double.NaN;
                temp.Silencer_category = item.Silencer_category;
                temp.Market = item.Market;
                temp.Silencer_group_id = item.Silencer_group_id;
                temp.Silencer_id = item.Silencer_id;
                temp.Silencer_serie_id = item.Silencer_serie_id;
                temp.Oc2_text = item.Oc2_text;
                temp.Unit_image2 = item.Unit_image2;
                temp.Type2 = string.IsNullOrEmpty(item.Type2) ? "nope" : item.Type2;
                temp.Oc2_p01_o01 = string.IsNullOrEmpty(item.Oc2_p01_o01) ? "nope" : item.Oc2_p01_o01;
                temp.Oc2_p02_o01 = string.IsNullOrEmpty(item.Oc2_p02_o01) ? "nope" : item.Oc2_p02_o01;
                temp.Oc2_p02_o02 = string.IsNullOrEmpty(item.Oc2_p02_o02) ? "nope" : item.Oc2_p02_o02;
                temp.Oc2_p02_o03 = string.IsNullOrEmpty(item.Oc2_p02_o03) ? "nope" : item.Oc2_p02_o03;
                temp.Oc2_p02_o04 = string.IsNullOrEmpty(item.Oc2_p02_o04) ? "nope" : item.Oc2_p02_o04;
                temp.Oc2_p03_o01 = string.IsNullOrEmpty(item.Oc2_p03_o01) ? "nope" : item.Oc2_p03_o01;
                temp.Oc2_p04_o01 = string.IsNullOrEmpty(item.Oc2_p04_o01) ? "nope" : item.Oc2_p04_o01;

                result.Add(temp);
            }

            return result;
        }

        #endregion

        #region Calculation Method

        /// <summary>
        /// Each call detaches and re-attaches the three handlers and reuses an existing _worker.
        /// RunWorkerAsync throws if that worker is still busy.
        /// </summary>
        public void DoAsynchronousAcousticCalculation(ProductWizard currentWizardObject)
        {
            // The worker receives the same list object that _search1Data2calculate refers to at
            // this moment, not a copy.
            var parms = new ThreadInterface();
            parms.wizardObject = currentWizardObject; 
            parms.items2Calculate = _search1Data2calculate;

            // The worker is created lazily once and then reused by later calls until Dispose.
            if (_worker == null)
            {
                _worker = new BackgroundWorker();
            }
            _worker.WorkerReportsProgress = false;
            // Removing before adding keeps exactly one subscription per handler across repeated
            // calls. Removing a handler that was never attached is a no-op, so the first call is
            // unaffected.
            _worker.DoWork -= DoWork;
            _worker.ProgressChanged -= worker_ProgressChanged;
            _worker.RunWorkerCompleted -= worker_RunWorkerCompleted;
            _worker.DoWork += DoWork;
            _worker.ProgressChanged += worker_ProgressChanged;
            _worker.RunWorkerCompleted += worker_RunWorkerCompleted;
            // DoWork does not poll CancellationPending. The completion handler decides between
            // completed and cancelled from Helper.Cts instead.
            _worker.WorkerSupportsCancellation = true;
            _worker.RunWorkerAsync(parms);
        }

        /// <summary>
        /// BackgroundWorker raises this on the synchronization context captured by RunWorkerAsync,
        /// or on a pool thread when none was captured. Listeners of the two events therefore run on
        /// that thread.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // BackgroundWorker rethrows a DoWork exception when Result is read, so Result is only
            // read when the calculation did not fail. A failed run continues with no calculated rows.
            if (e.Error != null)
                Log.Error(e.Error, "acoustic calculation failed");
            // The cast requires DoWork to have stored a List<SearchData> in e.Result.
            var temp = e.Error != null ? new List<SearchData>() : (List<SearchData>)e.Result;
           
            Log.Debug(" ---------- calculation in WorkerCompleted  ----------");
            Log.Debug("        number of calculatedResult rows => '" + temp.Count + "'");
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            ShowCalculatedTable(temp.ToTable());
            // The group join followed by "from joinedVariant in joinedVariants" acts as an inner
            // join. A typesResultList row with no calculated row of equal key disappears from the
            // result, and a row matching two calculated rows appears twice. For each output row,
            // Air_check is "no" when Air_Lp exceeds Room_Lp, Case_check does the same with
            // Case_Lp, and Room_check is "no" when either level exceeds it. Example: with Air_Lp
            // 38, Case_Lp 30 and Room_Lp 35, the checks are "no", "yes", "no". The query is
            // deferred until ToList below.
            var results =
                from typesResult in typesResultList
                join acousticRelevantItem in temp on new
                {
                    // Both key objects must declare the same member names, in the same order and
                    // with the same types, so that they are one anonymous type. Equality then
                    // compares member by member, so Vmin and Vmax must be exactly equal. The
                    // member names are labels only; what matters is that each side puts the
                    // corresponding field under the same label.
                    p01_o00 = typesResult.Type,
                    p01_o01 = typesResult.Oc_p01_o00,
                    p01_o02 = typesResult.Oc_p01_o01,
                    p02_o01 = typesResult.Oc_p02_o01,
                    p02_o02 = typesResult.Oc_p02_o02,
                    p02_o03 = typesResult.Oc_p02_o03,
                    Vmin = typesResult.Vmin,
                    Vmax = typesResult.Vmax,
                    Type2 = typesResult.Type2,
                    OC2_p01_o01 = typesResult.Oc2_p01_o01,
                    OC2_p02_o01 = typesResult.Oc2_p02_o01,
                    OC2_p02_o02 = typesResult.Oc2_p02_o02,
                    OC2_p02_o03 = typesResult.Oc2_p02_o03,
                    OC2_p02_o04 = typesResult.Oc2_p02_o04
                }
                    equals new
                    {
                        // The right-hand values come from the calculated rows, whose empty
                        // order-code parts were turned into "nope" by PrepareSearch1Data. A
                        // typesResultList row still holding null or "" in one of these fields
                        // therefore matches only a calculated row that holds that same value.
                        p01_o00 = acousticRelevantItem.Type,
                        p01_o01 = acousticRelevantItem.Oc_p01_o00,
                        p01_o02 = acousticRelevantItem.Oc_p01_o01,
                        p02_o01 = acousticRelevantItem.Oc_p02_o01,
                        p02_o02 = acousticRelevantItem.Oc_p02_o02,
                        p02_o03 = acousticRelevantItem.Oc_p02_o03,
                        Vmin = acousticRelevantItem.Vmin,
                        Vmax = acousticRelevantItem.Vmax,
                        Type2 = acousticRelevantItem.Type2,
                        OC2_p01_o01 = acousticRelevantItem.Oc2_p01_o01,
                        OC2_p02_o01 = acousticRelevantItem.Oc2_p02_o01,
                        OC2_p02_o02 = acousticRelevantItem.Oc2_p02_o02,
                        OC2_p02_o03 = acousticRelevantItem.Oc2_p02_o03,
                        OC2_p02_o04 = acousticRelevantItem.Oc2_p02_o04
                    }
                into joinedVariants
                from joinedVariant in joinedVariants
                select new ResultData(
                    typesResult.Id,
                    typesResult.Variant_configurable,
                    $@"{typesResult.Variant_oc_text1}{typesResult.Variant_oc_text2}",
                    typesResult.Oc2_text,
                    typesResult.Type,
                    typesResult.Oc_p01_o00,
                    typesResult.Oc_p01_o01,
                    typesResult.Oc_p01_o02,
                    typesResult.Oc_p01_o03,
                    typesResult.Oc_p01_o04,
                    typesResult.Oc_p02_o01,
                    typesResult.Oc_p02_o02,
                    typesResult.Oc_p02_o03,
                    typesResult.Oc_p03_o01,
                    typesResult.Oc_p04_o01,
                    typesResult.Oc_p05_o01,
                    typesResult.Oc_p05_o02,
                    typesResult.Oc_p07_o01,
                    typesResult.Oc_p12_o00,
                    typesResult.Oc_p12_o01,
                    typesResult.Oc_p12_o02,
                    typesResult.Oc_p12_o03,
                    typesResult.Oc_p12_o04,
                    typesResult.Oc_p12_o05,
                    typesResult.Oc_p13_o01,
                    typesResult.Oc_p13_o02,
                    typesResult.Oc_p13_o03,
                    typesResult.Oc_p13_o04,
                    typesResult.Oc_p14_o01,
                    typesResult.Oc_p15_o01,
                    typesResult.Oc_p15_o02,
                    typesResult.SerieAlias,
                    typesResult.AcousticParent,
                    typesResult.GroupId,
                    typesResult.GroupIndex,
                    typesResult.V_alternative,
                    typesResult.VVS,
                    typesResult.Vmin,
                    typesResult.Vmax,
                    typesResult.Vmin_min,
                    typesResult.Vmax_max,
                    typesResult.Vmin_list,
                    typesResult.Vmax_list,
                    typesResult.Room_Lp,
                    joinedVariant.Air_Lp > typesResult.Room_Lp ? "no" : "yes",
                    joinedVariant.Case_Lp > typesResult.Room_Lp ? "no" : "yes",
                    joinedVariant.Air_Lp > typesResult.Room_Lp ||
                    joinedVariant.Case_Lp > typesResult.Room_Lp
                        ? "no"
                        : "yes",
                    joinedVariant.Air_Lw,
                    joinedVariant.Air_Lp,
                    joinedVariant.Case_Lw,
                    joinedVariant.Case_Lp,
                    typesResult.Construction,
                    typesResult.Size,
                    typesResult.VDI6022,
                    typesResult.Upstream,
                    typesResult?.Medium,
                    typesResult?.Actuator,
                    typesResult?.Analogue,
                    typesResult?.Digital,
                    typesResult?.Silencer_category,
                    typesResult.Silencer_group_id,
                    typesResult.Silencer_id,
                    typesResult.Silencer_serie_id,
                    typesResult.QvRangeGroup,
                    typesResult?.Transducer,
                    typesResult?.Characteristic,
                    typesResult?.EM_supply,
                    typesResult?.EM_comm,
                    typesResult?.EM_zero,
                    typesResult?.Market,
                    typesResult?.Unit_image2,
                    typesResult?.Type2,
                    typesResult?.Oc2_p01_o01,
                    typesResult?.Oc2_p02_o01,
                    typesResult?.Oc2_p02_o02,
                    typesResult?.Oc2_p02_o03,
                    typesResult?.Oc2_p02_o04,
                    typesResult?.Oc2_p03_o01,
                    typesResult?.Oc2_p04_o01,
                    $@"{typesResult.Unit_image}_{typesResult.Attachment_image}",
                    typesResult?.Subposition_image,
                    typesResult?.Attachment,
                    typesResult?.Case_leakage,
                    typesResult?.Damper_leakage,
                    typesResult?.Material,
                    typesResult.Connection,
                    typesResult?.Variant_oc_text1,
                    typesResult?.Variant_oc_text2,
                    typesResult?.Unit_image,
                    typesResult?.Attachment_image);

            // Each OrderBy re-sorts the whole sequence, and LINQ sorting is stable. The last key,
            // Oc_p04_o01, therefore becomes the primary order. Oc_p02_o01, Oc_p01_o01 descending,
            // Oc_p01_o02, Oc_p01_o03 and Oc_p03_o01 follow as tie-breakers in that order. Example:
            // rows equal in Oc_p04_o01 and Oc_p02_o01 are ordered by Oc_p01_o01 descending. ToList
            // runs the join here.
            var final =
                results.OrderBy(q => q.Oc_p03_o01)
                    .OrderBy(q => q.Oc_p01_o03)
                    .OrderBy(q => q.Oc_p01_o02)
                    .OrderByDescending(r => r.Oc_p01_o01)
                    .OrderBy(p => p.Oc_p02_o01)
                    .OrderBy(o => o.Oc_p04_o01)
                    .ToList();

            Log.Debug(" ---------------------------------------------------------------------------------------------- ");
            DataTable endResultTable = final.ToTable();

            // Cancellation is read from Helper.Cts rather than from e.Cancelled. Either way the
            // joined table is built and handed to the listener, so a cancelled run still delivers
            // whatever rows were calculated. A failed calculation is reported as cancelled.
            if (Helper.Cts.IsCancellationRequested || e.Error != null)
                CalculationCancelled?.Invoke(this, endResultTable);
            else
                CalculationCompleted?.Invoke(this, endResultTable);

            // Logging happens only after the event handlers have returned, using the same table
            // instance that the listeners received.
            ShowResults(endResultTable);
        }

        /// <summary>
        /// Writes a header line and then one Debug line per joined result row. The levels and
        /// volume columns must hold boxed doubles, because (int)(double) throws on DBNull. A NaN
        /// level converts in the default unchecked context to an unspecified int, so such logged
        /// numbers carry no meaning.
        /// </summary>
        private static void ShowCalculatedTable(DataTable endResultTable)
        {
            Log.Debug(
                " ID| V_configble| Variant_oc_text| oc2_text| Type| p01_o00| p01_o01|p01_o02| p01_o03| p01_o04| p02_o01| p02_o02| p02_o03| p03_o01| p04_o01| p05_o01| p05_o02| p07_o01| p12_o01| p12_o02| p12_o03| p12_o04| p13_o01| p13_o02| p13_o03| p13_o04| p15_o01| p15_o02| SerieAlias| AccParent| GroupID| GroupIndex| V_alt| VVS|  Vmin| Vmax|  Vmin_min|  Vmax_max|  Vmin_list|  Vmax_list|  Room_Lp|  Air_check|  Case_check|  Room_check| Air_Lw| Air_Lp| Case_Lw| Case_Lp| Constr.| Size| VDI6022| Upstream| Medium| Actuator| Analogue| Digital| Market| Unit_image2| Type2| Oc2_p01_o01| Oc2_p02_o01| Oc2_p02_o02| _Oc2_p02_o03| _Oc2_p02_o04| Oc2_p03_o01| OC_p04_o01| Var_image| Subp_image| Attnt| Case_leakage| Damper_leakage| Var_oc_text1| Var_oc_text2| Unit_image| Attmt_image");

            // Column names differ in letter case from the header. DataRow lookup by name falls
            // back to a case-insensitive match when no exact match exists, so "oc2_text" finds an
            // "Oc2_text" column.
            foreach (DataRow row in endResultTable.Rows)
            {
                Log.Debug
                (
                    // pwdb with ids
                     $" '{row["Id"]}'|  '{row["Variant_configurable"]}' |  '{row["Variant_oc_text"]}' |  '{row["oc2_text"]}'| '{row["Type"]}'| '{row["OC_p01_o00"]}'| '{row["OC_p01_o01"]}'|'{row["OC_p01_o02"]}'| '{row["OC_p01_o03"]}'| '{row["OC_p01_o04"]}'| "
                     + $@"'{row["OC_p02_o01"]}'| '{row["OC_p02_o02"]
                     }'| '{row["OC_p02_o03"]}'| '{row["OC_p03_o01"]}'| '{row[
                            "OC_p04_o01"]}'| '{row["OC_p05_o01"]}'|"
                     + $@" '{row["OC_p05_o02"]}'| '{row["OC_p07_o01"]}'| "
                     + $@"'{row["OC_p12_o01"]}'| '{row["OC_p12_o02"]}'| '{row["OC_p12_o03"]}'| '{row[
                            "OC_p12_o04"]}'| "
                     + $@"'{row["OC_p13_o01"]}'| '{row["OC_p13_o02"]}'| '{row[
                            "OC_p13_o03"]}'| '{row["OC_p13_o04"]}'| "
                     + $@"'{row["OC_p15_o01"]}'| '{row["OC_p15_o02"]}'| "
                     + $@"'{row["SerieAlias"]}'| '{row["AcousticParent"]
                     }'| '{row["GroupID"]}'| '{row["GroupIndex"]}'| '{row["V_alternative"]}'| '{row[
                            "VVS"]}'| "
                     + "'" + $"Vmin:{(int) (double) row["Vmin"]}" + "'| '" + $"Vmax:{(int) (double) row["Vmax"]}" + "'|"
                     + $@"'{(int) (double) row["Vmin_min"]}'| '{(int) (double) row["Vmax_max"]}'| '{(int) (double) row[
                            "Vmin_list"]}'| '{(int) (double) row["Vmax_list"]}'| "
                     + $@"'{(int) (double) row["Room_Lp"]}'| '{row["Air_check"]}'| '{row["Case_check"]}'| '{row[
                            "Room_check"]}'| "
                     + "'" + $"Air_Lw:{(int) (double) row["Air_Lw"]}" + "'| '" + $"Air_Lp:{(int) (double) row["Air_Lp"]}" + "'| '" + $"Case_Lw:{(int) (double) row["Case_Lw"]}" + "'| "
                     + $@"'{$"Case_Lp:{(int) (double) row["Case_Lp"]}"}'| '{row["Construction"]}'| '{row[
                            "Size"]}'| '{row["VDI6022"]}'| '{row["Upstream"]}'"
                     + $@"| '{row["Medium"]}'| '{row["Actuator"]}'| '{row["Analogue"]}'| '{row["Digital"]}'| '{row["Market"]}'| '{row["Unit_image2"]}'| '{row["Type2"]}'| '{row["Oc2_p01_o01"]}'| '{row[
                            "Oc2_p02_o01"]}'| '{row["Oc2_p02_o02"]}'| '{row["Oc2_p02_o03"]}'| '{row["Oc2_p02_o04"]}'"
                     + $@"| '{row["Oc2_p03_o01"]}'| '{row["OC_p04_o01"]}'| "
                     + $@"'{row["Variant_image"]}'| '{row["Subposition_image"]}'| '{row["Attachment"]}'| '{row[
                            "Case_leakage"]}'| '{row["Damper_leakage"]}'| '{row["Variant_oc_text1"]}'| '{row["Variant_oc_text2"
                     ]}'| "
                     + $@"'{row["Unit_image"]}'| '{row["Attachment_image"]}'"
                );
            }
        }

        /// <summary>
        /// Writes the final sorted table after the listeners have been notified. The row format
        /// matches ShowCalculatedTable except for a shorter p12 section and upper-case OC2 column
        /// names, which resolve through the same case-insensitive column lookup.
        /// </summary>
        private static void ShowResults(DataTable endResultTable)
        {
            Log.Debug(
                " ID| V_configble| Variant_oc_text| oc2_text| Type| p01_o00| p01_o01|p01_o02| p01_o03| p01_o04| p02_o01| p02_o02| p02_o03| p03_o01| p04_o01| p05_o01| p05_o02| p07_o01| p12_o01| p13_o01| p13_o02| p13_o03| p13_o04| p15_o01| p15_o02| SerieAlias| Acoustic_parent| GroupID| GroupIndex| V_alt| VVs| Vmin| Vmax| Vmin_min| Vmax_max| Vmin_list| Vmax_list| Room_Lp| Air_check| Case_check| Room_check| Air_Lw| Air_Lp| Case_Lw| Case_Lp| Constr.| Size| VDI6022| Upstream| Medium| Actuator| Analogue| Digital| Type2| OC2_p01_o01| OC2_p02_o01| OC2_p02_o02| OC2_p02_o03| OC2_p02_o04| OC2_p03_o01| OC2_p04_o01| Variant_image| Subposition_image| Attachment| Case_leakage| Damper_leakage| Variant_oc_text1| Variant_oc_text2| Unit_image| Attachment_image");
            foreach (DataRow row in endResultTable.Rows)
            {
                Log.Debug
                    (
                        $" '{row["Id"]}'|  '{row["Variant_configurable"]}' |  '{row["Variant_oc_text"]}' |  '{row["oc2_text"]}'| '{row["Type"]}'| '{row["OC_p01_o00"]}'|  '{row["OC_p01_o01"]}'|'{row["OC_p01_o02"]}'| '{row["OC_p01_o03"]}'| '{row["OC_p01_o04"]}'| "
                        + $@"'{row["OC_p02_o01"]}'| '{row["OC_p02_o02"]
                        }'| '{row["OC_p02_o03"]}'| '{row["OC_p03_o01"]}'| '{row[
                                "OC_p04_o01"]}'| '{row["OC_p05_o01"]}'|"
                        + $@" '{row["OC_p05_o02"]}'| '{row["OC_p07_o01"]}'| "
                        + $@"'{row["OC_p12_o01"]}'| '{row["OC_p13_o01"]}'| '{row["OC_p13_o02"]}'| '{row[
                                "OC_p13_o03"]}'| '{row["OC_p13_o04"]}'| "
                        + $@"'{row["OC_p15_o01"]}'| '{row["OC_p15_o02"]}'| "
                        + $@"'{row["SerieAlias"]}'| '{row["AcousticParent"]
                        }'| '{row["GroupID"]}'| '{row["GroupIndex"]}'| '{row["V_alternative"]}'| '{row[
                                "VVS"]}'| "
                        + "'" + $"Vmin:{(int) (double) row["Vmin"]}" + "'| '" + $"Vmax:{(int) (double) row["Vmax"]}" + "'| "
                        + $@"'{(int) (double) row["Vmin_min"]}'| '{(int) (double) row["Vmax_max"]}'| '{(int) (double) row[
                                "Vmin_list"]}'| '{(int) (double) row["Vmax_list"]}'| "
                        + $@"'{(int) (double) row["Room_Lp"]}'| '{row["Air_check"]}'| '{row["Case_check"]}'| '{row[
                                "Room_check"]}'| "
                        + "'" + $"Air_Lw:{(int) (double) row["Air_Lw"]}" + "'| '" + $"Air_Lp:{(int) (double) row["Air_Lp"]}" + "'| '" + $"Case_Lw:{(int) (double) row["Case_Lw"]}" + "'| "
                        + $@"'{$"Case_Lp:{(int) (double) row["Case_Lp"]}"}'| '{row["Construction"]}'| '{row[
                                "Size"]}'| '{row["VDI6022"]}'| '{row["Upstream"]}'"
                        + $@"| '{row["Medium"]}'| '{row["Actuator"]}'| '{row["Analogue"]}'| '{row["Digital"]}'| '{row["Type2"]}'| '{row["OC2_p01_o01"]}'| '{row["OC2_p02_o01"]}'| '{row[
                                "OC2_p02_o02"]}'| '{row["OC2_p02_o03"]}'| '{row["OC2_p02_o04"]}'"
                        + $@"| '{row["OC2_p03_o01"]}'| '{row["OC2_p04_o01"]}'| "
                        + $@"'{row["Variant_image"]}'| '{row["Subposition_image"]}'| '{row["Attachment"]}'| '{row[
                                "Case_leakage"]}'| '{row["Damper_leakage"]}'| '{row["Variant_oc_text1"]}'| '{row["Variant_oc_text2"
                        ]}'| "
                        + $@"'{row["Unit_image"]}'| '{row["Attachment_image"]}'"
                    );
            }
        }

        #endregion

        #region Background Worker
        /// <summary>
        /// Never raised while WorkerReportsProgress is false, as DoAsynchronousAcousticCalculation
        /// sets it.
        /// </summary>
        private void worker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
        }

        /// <summary>
        /// Runs on a pool thread and uses the wizard passed in the argument, not this instance. An
        /// exception thrown here is caught by BackgroundWorker and arrives as e.Error in
        /// worker_RunWorkerCompleted.
        /// </summary>
        private void DoWork(object threadInterface, DoWorkEventArgs e)
        {
            ThreadInterface parms = (ThreadInterface)e.Argument;
            var items2Calculate = parms.items2Calculate;
            ProductWizard wiz = parms.wizardObject;
            // The order code is assigned before CalculateUniqueItems, so the helper holds the
            // wizard's current code for the whole calculation.
            wiz.Helper.CurrentWizardOrderCode = wiz.WizardOrderCode;
            var temp=  wiz.Helper.CalculateUniqueItems(items2Calculate);
            // Read back as e.Result in worker_RunWorkerCompleted once no error occurred.
            e.Result = temp;
        }
        #endregion

        /// <summary>
        /// SingleOrDefault throws InvalidOperationException when two threads share the name, so
        /// names in ThreadList must be unique. The log line dereferences the found thread, so the
        /// method expects a match to exist.
        /// </summary>
        private void removeThreadfromList(string name)
        {
            var thread = ThreadList
                .Where(t => t.Name == name)
                .SingleOrDefault();
            ThreadList.Remove(thread);
            Log.Debug($" thread '{thread.ManagedThreadId}' removed from list ");

        }

        /// <summary>
        /// Abort is requested only on a live thread. The thread name is passed as the abort state,
        /// which the aborted thread can read through ThreadAbortException.ExceptionState.
        /// </summary>
        public void CancelRunningThread(Thread thread)
        {
            if (thread.IsAlive)
            {
                thread.Abort(thread.Name);
            }
        }
        /// <summary>
        /// The calculation is stopped before the worker is disposed. The null-conditional call
        /// covers a wizard that never started a calculation, so _worker was never created.
        /// </summary>
        public void Dispose()
        {
            StopCalculation();
            _worker?.Dispose();
        }
    }
}
