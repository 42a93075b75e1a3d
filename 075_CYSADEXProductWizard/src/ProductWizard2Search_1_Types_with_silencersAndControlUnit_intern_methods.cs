/*
 * Helpers of the wizard's first search step over types combined with silencers and control units.
 * PrepareSearch1Data turns unique type rows into SearchData inputs with placeholder option codes
 * and empty acoustic values. DoAsynchronousAcousticCalculation runs the calculation over the
 * _search1Data2calculate field on a BackgroundWorker. When the worker finishes,
 * worker_RunWorkerCompleted joins the calculated items back onto the typesResultList field,
 * derives yes/no checks, sorts the rows and raises CalculationCompleted or CalculationCancelled.
 * GetGroupIndex and GetGroupID keep running per-group numbering and match-or-register lists, and
 * the Show methods write DataTable rows to the debug log.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        /// <summary>
        /// private method - liefert höchsten, bzw den aktuell aktuellen GroupIndex
        /// liest den höchsten index der Gruppe aus der Gruppenindex-Liste und erhöht ihn um eins
        /// </summary>
        private static int GetGroupIndex(Dictionary<int, List<int>> groupIndexmanager, out List<int> currentGroupContent, ResultData resultsTempRow,
                                           out int highestGroupIndex)
        {
            // Starts at 0 so that a group not yet in the manager gets index 1 after the increment
            // below.
            highestGroupIndex = 0;
            // The out parameter hands the caller the same list that stays in the dictionary, so
            // later calls see what this call appends.
            if (groupIndexmanager.TryGetValue(resultsTempRow.GroupId, out currentGroupContent))
            {
                // Takes the last entry as the highest. Example: group 7 holding [1, 2] gives 2, so
                // 3 is appended and returned.
                highestGroupIndex = currentGroupContent.Last();
            }
            else
            {
                // First entry for this GroupId. The list is empty here and becomes [1] below.
                currentGroupContent = new List<int>();
            }

            // The pre-increment puts the new index into both the list and highestGroupIndex, so
            // the out value and the return value are the same number.
            currentGroupContent.Add(++highestGroupIndex);
            // Remove followed by Add stores the list under the GroupId whether or not the key was
            // there before, so Add cannot throw on a duplicate key.
            groupIndexmanager.Remove(resultsTempRow.GroupId);
            groupIndexmanager.Add(resultsTempRow.GroupId, currentGroupContent);

            // Returns the index just appended. A repeated call with the same GroupId always yields
            // the previous value plus one.
            return highestGroupIndex;
        }

        /// <summary>
        /// private method - liefert die Gruppen-ID passender Daten, bzw. trägt neue Daten ein; -1 bei Mehrdeutigkeit
        /// </summary>
        private static int GetGroupID(ref List<GroupIDData> dataList, GroupIDData data)
        {
            // Stays -1 only for the ambiguous case, since the two other switch branches set a real
            // id.
            var groupId = -1;
            // Because dataList is passed by ref, a null list is replaced by a new one that the
            // caller keeps, and the new data is then registered in it.
            if (dataList == null)
            {
                dataList = new List<GroupIDData>();
            }

            // Compares 15 fields for equality, among them Vmin_min, Vmax and Vmax_max but not Vmin
            // or Id, so entries that differ only in the fields left out count as the same group.
            var listContainsData = dataList.Where(d => d.Type == data.Type
                                  && d.Oc_p01_o00 == data.Oc_p01_o00
                                  && d.Oc_p01_o01 == data.Oc_p01_o01
                                  && d.Oc_p02_o01 == data.Oc_p02_o01
                                  && d.Oc_p02_o02 == data.Oc_p02_o02
                                  && d.Oc_p02_o03 == data.Oc_p02_o03
                                  && d.Vmin_min == data.Vmin_min
                                  && d.Vmax == data.Vmax
                                  && d.Vmax_max == data.Vmax_max
                                 && d.Type2 == data.Type2
                                 && d.Oc2_p01_o01 == data.Oc2_p01_o01
                                 && d.Oc2_p02_o01 == data.Oc2_p02_o01
                                 && d.Oc2_p02_o02 == data.Oc2_p02_o02
                                 && d.Oc2_p02_o03 == data.Oc2_p02_o03
                                 && d.Oc2_p02_o04 == data.Oc2_p02_o04
            ).ToList();

            // The outcome depends on how many registered entries match: none, exactly one, or
            // several.
            switch (listContainsData.Count)
            {
                // Nothing matches yet, so data is registered and its own Id becomes the group id.
                // An identical later call then hits the count-1 case and gets this Id back.
                case 0:
                    dataList.Add(data);
                    groupId = data.Id;
                    break;
                // A single match gives back the Id of that match. The list is left unchanged, so
                // duplicates are never added.
                case 1:
                    groupId = listContainsData.FirstOrDefault().Id;
                    break;
                // Several matches make the result ambiguous, and -1 is returned without changing
                // the list.
                default:
                    groupId = -1;
                    break;
            }

            return groupId;
        }

        /// <summary>
        /// ausgabe des ergebnisses vom siffern nach der anfangsvariantenliste
        /// </summary>
        private static void ShowTempTable(DataTable unionearch1TypesData_SilencerVariantsDataTab)
        {
            // Writes one pipe-separated debug line per row. Each column named here must exist in
            // the table, or the row indexer throws.
            foreach (DataRow tmpRow in unionearch1TypesData_SilencerVariantsDataTab.Rows)
            {
                // Vmin and Vmax are unboxed with (double) and then truncated with (int), so both
                // columns must hold boxed doubles (DBNull or another type throws). Example: 412.8
                // is logged as Vmin:412.
                Log.Debug(
                $" '{tmpRow["Id"]}'|" +
                $" '{tmpRow["Type"]}'|" +
                $" '{tmpRow["OC_p01_o00"]}'|" +
                $" '{tmpRow["OC_p01_o01"]}'|" +
                $" '{tmpRow["OC_p02_o01"]}'|" +
                $" '{tmpRow["OC_p02_o02"]}'|" +
                $"'{tmpRow["OC_p02_o03"]}'|" +
                $" '{tmpRow["OC_p04_o01"]}'|" +
                $" '{$"Vmin:{(int)(double)tmpRow["Vmin"]}"}'|" +
                $" '{$"Vmax:{(int)(double)tmpRow["Vmax"]}"}'| " +
                $"''{tmpRow["Silencer_category"]}'|" +
                $" '{tmpRow["Market"]}'|" +
                $" '{tmpRow["Silencer_group_id"]}'|" +
                $" '{tmpRow["Silencer_id"]}'|" +
                $" '{tmpRow["Silencer_serie_id"]}'|" +
                $"  '{tmpRow["Silencer_variant"]}'|" +
                $" '{tmpRow["Oc_text"]}'" +
                $"'{tmpRow["Unit_image"]}'|" +
                $" '{tmpRow["Type2"]}'|" +
                $" '{tmpRow["Oc2_p01_o01"]}'|" +
                $" '{tmpRow["Oc2_p01_o02"]}'|" +
                $" '{tmpRow["Oc2_p01_o03"]}'|" +
                $" '{tmpRow["Oc2_p02_o01"]}'|" +
                $" '{tmpRow["Oc2_p02_o02"]}'" +
                $"| '{tmpRow["Oc2_p02_o03"]}'|" +
                $" '{tmpRow["Oc2_p02_o04"]}'|" +
                $" '{tmpRow["Oc2_p03_o01"]}'|" +
                $" '{tmpRow["Oc2_p04_o01"]}'"
                );
            }
        }

        /// <summary>
        /// ausgabe des ergebnisses vom siffern nach der anfangsvariantenliste
        /// </summary>
        private static void ShowUnionSearch1TypesDataTable(DataTable unionearch1TypesData_SilencerVariantsDataTab)
        {
            // Like ShowTempTable, but it logs the extended columns of the union table: velocity
            // limits, room and pressure values, the four check flags and the second-unit codes.
            foreach (DataRow tmpRow in unionearch1TypesData_SilencerVariantsDataTab.Rows)
            {
                // Only Vmin and Vmax are unboxed and truncated to int. The remaining columns,
                // including Vmin_min and Vmax_max, are logged through their default string form.
                Log.Debug(
                    $" '{tmpRow["Id"]}'|" +
                    $" '{tmpRow["Type"]}'|" +
                    $" '{tmpRow["OC_p01_o00"]}'|" +
                    $" '{tmpRow["OC_p01_o01"]}'|" +
                    $" '{tmpRow["OC_p02_o01"]}'|" +
                    $" '{tmpRow["OC_p02_o02"]}'|" +
                    $"'{tmpRow["OC_p02_o03"]}'|" +
                    $" '{tmpRow["OC_p04_o01"]}'|" +
                    $" '{tmpRow["V_alternative"]}'|" +
                    $" '{tmpRow["VVS"]}'|" +

                    $" '{$"Vmin:{(int)(double)tmpRow["Vmin"]}"}'|" +
                    $" '{$"Vmax:{(int)(double)tmpRow["Vmax"]}"}'| " +

                    $"'{tmpRow["Vmin_min"]}'|" +
                    $" '{tmpRow["Vmax_max"]}'|" +
                    $" '{tmpRow["Vmin_list"]}'|" +
                    $" '{tmpRow["Vmax_list"]}'|" +
                    $" '{tmpRow["V_acoust"]}'|" +

                    $" '{tmpRow["Room_Lp"]}'|" +
                    $" '{tmpRow["Dp_st"]}'|" +

                    $" '{tmpRow["Air_check"]}'|" +
                    $" '{tmpRow["Case_check"]}'|" +
                    $" '{tmpRow["Dp_min_check"]}'|" +
                    $" '{tmpRow["Room_check"]}'| " +

                    $"'{tmpRow["Silencer_category"]}'|" +
                    $" '{tmpRow["Market"]}'|" +
                    $" '{tmpRow["Silencer_group_id"]}'|" +
                    $" '{tmpRow["Silencer_id"]}'|" +
                    $" '{tmpRow["Silencer_serie_id"]}'|" +
                    $"'{tmpRow["Oc2_text"]}'| " +

                    $"'{tmpRow["Unit_image2"]}'|" +
                    $" '{tmpRow["Type2"]}'|" +
                    $" '{tmpRow["Oc2_p01_o01"]}'|" +
                    $" '{tmpRow["Oc2_p01_o02"]}'|" +
                    $"  '{tmpRow["Oc2_p01_o03"]}'|" +

                    $"'{tmpRow["Oc2_p02_o01"]}'|" +
                    $" '{tmpRow["Oc2_p02_o02"]}'| " +
                    $"'{tmpRow["Oc2_p02_o03"]}'|" +
                    $" '{tmpRow["Oc2_p02_o04"]}'|" +
                    $" '{tmpRow["Oc2_p03_o01"]}'|" +
                    $" '{tmpRow["Oc2_p04_o01"]}'"
                );
            }
        }


        /// <summary>
        /// Builds one SearchData per element of allUnique, in the same order, and copies only the
        /// fields that the acoustic calculation and the later join need.
        /// </summary>
        private static List<SearchData> PrepareSearch1Data(List<ProductWizardSearch_1_Types_with_silencersAndControlUnit> allUnique, IOrderCode wizardOrderCode)
        {
            var result = new List<SearchData>();

            // An empty allUnique produces an empty list, and the worker then has nothing to
            // calculate.
            foreach (var tm in allUnique)
            {
                var unit_search_data = new SearchData(null);
                unit_search_data.Id = tm.Id;
                unit_search_data.Type = tm.Type;
                // Every option code that is null or empty becomes the literal "nope", so these
                // SearchData fields always hold a non-empty string.
                unit_search_data.Oc_p01_o00 = string.IsNullOrEmpty(tm.Oc_p01_o00) ? "nope" : tm.Oc_p01_o00;
                unit_search_data.Oc_p01_o01 = string.IsNullOrEmpty(tm.Oc_p01_o01) ? "nope" : tm.Oc_p01_o01;
                unit_search_data.Oc_p02_o01 = string.IsNullOrEmpty(tm.Oc_p02_o01) ? "nope" : tm.Oc_p02_o01;
                unit_search_data.Oc_p02_o02 = string.IsNullOrEmpty(tm.Oc_p02_o02) ? "nope" : tm.Oc_p02_o02;
                unit_search_data.Oc_p02_o03 = string.IsNullOrEmpty(tm.Oc_p02_o03) ? "nope" : tm.Oc_p02_o03;
                unit_search_data.Oc_p04_o01 = string.IsNullOrEmpty(tm.Oc_p04_o01) ? "nope" : tm.Oc_p04_o01;

                // The velocity fields are copied unchanged. Vmin and Vmax are also join keys in
                // worker_RunWorkerCompleted, so they must stay equal to the values in
                // typesResultList.
                unit_search_data.Vmin = tm.Vmin;
                unit_search_data.Vmax = tm.Vmax;
                unit_search_data.V_acoust = tm.V_acoust;

                // The sound levels and the minimum pressure drop start as NaN. Any > comparison
                // with NaN is false, so an item still holding NaN later passes the matching check
                // as "yes".
                unit_search_data.Air_Lp = Double.NaN;
                unit_search_data.Air_Lw = Double.NaN;
                unit_search_data.Case_Lp = Double.NaN;
                unit_search_data.Case_Lw = Double.NaN;
                unit_search_data.Dp_st_min = Double.NaN;

                unit_search_data.Silencer_category = tm.Silencer_category;
                unit_search_data.Market = tm.Market;
                unit_search_data.Silencer_group_id = tm.Silencer_group_id;
                unit_search_data.Silencer_id = tm.Silencer_id;
                unit_search_data.Silencer_serie_id = tm.Silencer_serie_id;
                unit_search_data.Oc2_text = tm.Oc2_text;

                unit_search_data.Unit_image2 = tm.Unit_image2;

                // Type2 and the second-unit codes get the same "nope" placeholder as the
                // first-unit codes.
                unit_search_data.Type2 = string.IsNullOrEmpty(tm.Type2) ? "nope" : tm.Type2;
                unit_search_data.Oc2_p01_o01 = string.IsNullOrEmpty(tm.Oc2_p01_o01) ? "nope" : tm.Oc2_p01_o01;
                unit_search_data.Oc2_p02_o01 = string.IsNullOrEmpty(tm.Oc2_p02_o01) ? "nope" : tm.Oc2_p02_o01;
                unit_search_data.Oc2_p02_o02 = string.IsNullOrEmpty(tm.Oc2_p02_o02) ? "nope" : tm.Oc2_p02_o02;
                unit_search_data.Oc2_p02_o03 = string.IsNullOrEmpty(tm.Oc2_p02_o03) ? "nope" : tm.Oc2_p02_o03;
                unit_search_data.Oc2_p02_o04 = string.IsNullOrEmpty(tm.Oc2_p02_o04) ? "nope" : tm.Oc2_p02_o04;
                unit_search_data.Oc2_p03_o01 = string.IsNullOrEmpty(tm.Oc2_p03_o01) ? "nope" : tm.Oc2_p03_o01;
                unit_search_data.Oc2_p04_o01 = string.IsNullOrEmpty(tm.Oc2_p04_o01) ? "nope" : tm.Oc2_p04_o01;

                // Silencer and image fields are copied as they are, without placeholders, so they
                // may still be null or empty.
                result.Add(unit_search_data);
            }

            return result;
        }


        /// <summary>
        /// extra worker thread, so the ui won't freeze
        /// </summary>
        public void DoAsynchronousAcousticCalculation(ProductWizard currentWizardObject)
        {
            // Bundles the wizard instance with the items to calculate, because RunWorkerAsync
            // accepts a single argument object.
            var arguments = new ThreadInterface();
            arguments.wizardObject = currentWizardObject;
            // Hands over the reference held by _search1Data2calculate at this moment, so the field
            // must be filled before this call.
            arguments.items2Calculate = _search1Data2calculate;

            // The worker is created once and reused on later runs.
            if (_worker == null)
            {
                _worker = new BackgroundWorker();
            }

            _worker.WorkerReportsProgress = false;
            // Each handler is first detached and then attached again, so repeated calls on the
            // reused worker never subscribe it twice. Detaching a handler that is not attached
            // does nothing.
            _worker.DoWork -= new DoWorkEventHandler(DoWork);
            _worker.ProgressChanged -= new ProgressChangedEventHandler(worker_ProgressChanged);
            _worker.RunWorkerCompleted -= new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            // With WorkerReportsProgress set to false, ReportProgress throws, so
            // worker_ProgressChanged never runs even though it is subscribed.
            _worker.DoWork += new DoWorkEventHandler(DoWork);
            _worker.ProgressChanged += new ProgressChangedEventHandler(worker_ProgressChanged);
            _worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            // Allows CancelAsync. worker_RunWorkerCompleted checks Helper.Cts to decide whether
            // the run counts as cancelled.
            _worker.WorkerSupportsCancellation = true;
            // BackgroundWorker throws InvalidOperationException if a previous run is still busy,
            // so a second start must wait until completion.
            _worker.RunWorkerAsync(arguments);
        }


        /// <summary>
        /// Event handler, wenn die Berechnungen fertig sind
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Reading e.Result rethrows if DoWork ended with an exception, so a failed run goes on
            // with no calculated rows. A successful DoWork must set Result to a List<SearchData>,
            // otherwise the cast fails.
            if (e.Error != null)
                Log.Error(e.Error, "acoustic calculation failed");
            var calculatedResults = e.Error != null ? new List<SearchData>() : (List<SearchData>)e.Result;

            Log.Debug(" ---------- calculation in WorkerCompleted  ----------");
            // Logs how many calculated items came back, which is zero after a failed run.
            Log.Debug("        number of calculatedResult rows => '" + calculatedResults.Count.ToString() + "'");
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // Turns the calculated items into a DataTable so ShowCalculatedTable can log them.
            // This table is not used afterwards.
            var end = calculatedResults.ToTable();

            ShowCalculatedTable(end);

            // The group join followed by 'from joinedVariant in joinedVariants' works as an inner
            // join. A typesResult row without a matching calculated item is dropped, and a row
            // with two matches appears twice. Each output row takes the velocity, sound levels and
            // Dp_st_min from the calculated item and everything else from typesResult. The first
            // three check values are "no" when Air_Lp or Case_Lp is above Room_Lp, or Dp_st_min is
            // above Dp_st. The fourth is "no" if any of them fails. Example: Air_Lp 38 against
            // Room_Lp 35 gives "no" for the air check and for the fourth value.
            var eerf = (from typesResult in typesResultList
                        join acousticRelevantItem in calculatedResults
                            on new
                            {
                                // Join key on the types side. Fourteen fields of the type and
                                // second-unit codes plus Vmin and Vmax must all be equal. This is
                                // the same field set GetGroupID compares, except that Vmin
                                // replaces Vmin_min and Vmax_max.
                                typesResult.Type,
                                typesResult.Oc_p01_o00,
                                typesResult.Oc_p01_o01,
                                typesResult.Oc_p02_o01,
                                typesResult.Oc_p02_o02,
                                typesResult.Oc_p02_o03,
                                typesResult.Vmin,
                                typesResult.Vmax,
                                typesResult.Type2,
                                typesResult.Oc2_p01_o01,
                                typesResult.Oc2_p02_o01,
                                typesResult.Oc2_p02_o02,
                                typesResult.Oc2_p02_o03,
                                typesResult.Oc2_p02_o04
                            }
                            equals new
                            {
                                // Join key on the calculated side. Both anonymous types have the
                                // same property names and order, and equal anonymous instances
                                // compare property by property by value.
                                acousticRelevantItem.Type,
                                acousticRelevantItem.Oc_p01_o00,
                                acousticRelevantItem.Oc_p01_o01,
                                acousticRelevantItem.Oc_p02_o01,
                                acousticRelevantItem.Oc_p02_o02,
                                acousticRelevantItem.Oc_p02_o03,
                                acousticRelevantItem.Vmin,
                                acousticRelevantItem.Vmax,
                                acousticRelevantItem.Type2,
                                acousticRelevantItem.Oc2_p01_o01,
                                acousticRelevantItem.Oc2_p02_o01,
                                acousticRelevantItem.Oc2_p02_o02,
                                acousticRelevantItem.Oc2_p02_o03,
                                acousticRelevantItem.Oc2_p02_o04
                            }
                            into joinedVariants
                        from joinedVariant in joinedVariants
                        select new ResultData(
                            typesResult.Id,
                            typesResult.Variant_configurable,
                            $"{typesResult.Variant_oc_text1}{typesResult.Variant_oc_text2}",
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
                            typesResult.V_acoust,
                            joinedVariant.Velocity,
                            typesResult.Room_Lp,
                            typesResult.Dp_st,
                            joinedVariant.Air_Lp > typesResult.Room_Lp ? "no" : "yes",
                            joinedVariant.Case_Lp > typesResult.Room_Lp ? "no" : "yes",
                            joinedVariant.Dp_st_min > typesResult.Dp_st ? "no" : "yes",
                            joinedVariant.Air_Lp > typesResult.Room_Lp
                                || joinedVariant.Case_Lp > typesResult.Room_Lp
                                || joinedVariant.Dp_st_min > typesResult.Dp_st ? "no" : "yes",
                            joinedVariant.Air_Lw,
                            joinedVariant.Air_Lp,
                            joinedVariant.Case_Lw,
                            joinedVariant.Case_Lp,
                            joinedVariant.Dp_st_min,
                            typesResult.Construction,
                            typesResult.Size,
                            typesResult.VDI6022,
                            typesResult.Upstream,
                            typesResult?.Medium,
                            typesResult?.Actuator,
                            typesResult?.Analogue,
                            typesResult?.Digital,
                            typesResult?.Silencer_category,
                            typesResult?.Silencer_variant,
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
                            typesResult?.Oc2_p01_o02,
                            typesResult?.Oc2_p01_o03,
                            typesResult?.Oc2_p02_o01,
                            typesResult?.Oc2_p02_o02,
                            typesResult?.Oc2_p02_o03,
                            typesResult?.Oc2_p02_o04,
                            typesResult?.Oc2_p03_o01,
                            typesResult?.Oc2_p04_o01,
                            $"{typesResult.Unit_image}_{typesResult.Attachment_image}",
                            typesResult?.Subposition_image,
                            typesResult?.Attachment,
                            typesResult?.Case_leakage,
                            typesResult?.Damper_leakage,
                            typesResult?.Material,
                            typesResult.Connection,
                            string.Empty,
                            string.Empty,
                            typesResult?.Variant_oc_text1,
                            typesResult?.Variant_oc_text2,
                            typesResult?.Unit_image,
                            typesResult?.Attachment_image,
                            typesResult?.Oc_p08_o01,
                            typesResult?.Oc_p08_o02,
                            typesResult?.Oc_p08_o03,
                            typesResult?.Oc_p08_o04,
                            typesResult?.Oc_p08_o05,
                            typesResult?.Oc_p08_o06,
                            typesResult?.Oc_p08_o07,
                            typesResult?.Oc_p08_o08,
                            typesResult?.Oc_p08_o09,
                            typesResult?.Oc_p08_o10,
                            typesResult?.Oc_p08_o11,
                            typesResult?.Oc_p08_o12,
                            typesResult?.Oc_p08_o13,
                            typesResult?.Oc_p08_o14,
                            typesResult?.Oc_p08_o15,
                            typesResult?.Oc_p08_o16,
                            typesResult?.Oc_p08_o17,
                            typesResult?.Oc_p08_o18,
                            typesResult?.Oc_p08_o19,
                            typesResult?.Oc_p08_o20,
                            typesResult?.Oc_p08_o21,
                            typesResult?.Oc_p08_o22))
               .OrderBy(q => q.Oc_p03_o01)
               .OrderBy(q => q.Oc_p01_o03)
               .OrderBy(q => q.Oc_p01_o02)
               .OrderByDescending(r => r.Oc_p01_o01)
               .OrderBy(p => p.Oc_p02_o01)
               .OrderBy(o => o.Oc_p04_o01);

            // Running the query happens here, so typesResultList is read now. Each OrderBy sorts
            // the whole sequence again and keeps earlier order among equal keys, so the last call
            // wins. The final order is by Oc_p04_o01, then Oc_p02_o01, then Oc_p01_o01 descending,
            // then Oc_p01_o02, Oc_p01_o03 and Oc_p03_o01.
            var ttt = eerf.ToList();
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // Subscribers get the joined and sorted rows as a DataTable, converted by the ToTable
            // extension.
            var tttbl = ttt.ToTable();

            // The table is handed out in both cases. On cancellation subscribers get whatever rows
            // were joined, and the results are logged either way. A failed calculation is reported
            // as cancelled.
            if (Helper.Cts.IsCancellationRequested || e.Error != null)
            {
                CalculationCancelled?.Invoke(this, tttbl);
            }
            else
            {
                CalculationCompleted?.Invoke(this, tttbl);
            }

            ShowResults(tttbl);
        }


        /// <summary>
        /// method to dispaly values form inside the acoustic calculation-function
        /// </summary>
        private static void ShowCalculatedTable(DataTable endResultTable)
        {
            // Logs one header line before the rows. Its labels are written separately from the row
            // format below and do not line up with it one-to-one.
            Log.Debug($" ID| V_configble| Variant_oc_text| oc2_text| Type| p01_o00| p01_o01|p01_o02| p01_o03| p01_o04| p02_o01| p02_o02| p02_o03| p03_o01| p04_o01| p05_o01| p05_o02| p07_o01| p12_o01| p12_o02| p12_o03| p12_o04| p13_o01| p13_o02| p13_o03| p13_o04| p15_o01| p15_o02| SerieAlias| AccParent| GroupID| GroupIndex| V_alt| VVS|  Vmin| Vmax|  Vmin_min|  Vmax_max|  Vmin_list|  Vmax_list|  V_acoust| Room_Lp|  Dp_st|  Air_check|  Case_check|  Room_check| Air_Lw| Air_Lp| Case_Lw| Case_Lp| dp_st_min| Constr.| Size| VDI6022| Upstream| Medium| Actuator| Analogue| Digital| Market| Unit_image2| Type2| Oc2_p01_o01| Oc2_p02_o01| Oc2_p02_o02| _Oc2_p02_o03| _Oc2_p02_o04| Oc2_p03_o01| OC_p04_o01| Var_image| Subp_image| Attnt| Case_leakage| Damper_leakage| Var_oc_text1| Var_oc_text2| Unit_image| Attmt_image| Silencer_variant");
            // Every column named below must exist in the table, and each column cast with
            // (int)(double) must hold a boxed double, or the row throws.
            foreach (DataRow tmpRow in endResultTable.Rows)
            {
                // Sound levels and velocities are truncated to int for display. Converting NaN to
                // int in an unchecked context gives an unspecified value, so a level that was
                // never calculated shows up as an arbitrary number instead of failing.
                Log.Debug(
                      $" '{tmpRow["Id"]}'|  " +
                      $"'{tmpRow["Variant_configurable"]}' |  " +
                      $"'{tmpRow["Variant_oc_text"]}' |  " +
                      $"'{tmpRow["oc2_text"]}'| " +
                      $"'{tmpRow["Type"]}'| " +
                      $"'{tmpRow["OC_p01_o00"]}'| " +
                      $"'{tmpRow["OC_p01_o01"]}'|" +
                      $"'{tmpRow["OC_p01_o02"]}'| " +
                      $"'{tmpRow["OC_p01_o03"]}'| " +
                      $"'{tmpRow["OC_p01_o04"]}'| " +
                      $"'{tmpRow["OC_p02_o01"]}'| " +
                      $"'{tmpRow["OC_p02_o02"]}'| " +
                      $"'{tmpRow["OC_p02_o03"]}'| " +
                      $"'{tmpRow["OC_p03_o01"]}'| " +
                      $"'{tmpRow["OC_p04_o01"]}'| " +
                      $"'{tmpRow["OC_p05_o01"]}'| " +
                      $"'{tmpRow["OC_p05_o02"]}'| " +
                      $"'{tmpRow["OC_p07_o01"]}'| " +
                      $"'{tmpRow["OC_p12_o01"]}'| " +
                      $"'{tmpRow["OC_p12_o02"]}'| " +
                      $"'{tmpRow["OC_p12_o03"]}'| " +
                      $"'{tmpRow["OC_p12_o04"]}'| " +
                      $"'{tmpRow["OC_p13_o01"]}'| " +
                      $"'{tmpRow["OC_p13_o02"]}'| " +
                      $"'{tmpRow["OC_p13_o03"]}'| " +
                      $"'{tmpRow["OC_p13_o04"]}'| " +
                      $"'{tmpRow["OC_p15_o01"]}'| " +
                      $"'{tmpRow["OC_p15_o02"]}'| " +
                      $"'{tmpRow["SerieAlias"]}'| " +
                      $"'{tmpRow["AcousticParent"]}'| " +
                      $"'{tmpRow["GroupID"]}'| " +
                      $"'{tmpRow["GroupIndex"]}'| " +
                      $"'{tmpRow["V_alternative"]}'| " +
                      $"'{tmpRow["VVS"]}'| " +
                      $"'{$"Vmin:{(int)(double)tmpRow["Vmin"]}"}'| " +
                      $"'{$"Vmax:{(int)(double)tmpRow["Vmax"]}"}'|" +
                     $"'{(int)(double)tmpRow["Vmin_min"]}'| " +
                     $"'{(int)(double)tmpRow["Vmax_max"]}'| " +
                     $"'{(int)(double)tmpRow["Vmin_list"]}'| " +
                     $"'{(int)(double)tmpRow["Vmax_list"]}'|  " +
                     $"'{(int)(double)tmpRow["V_acoust"]}'|" +
                      $"'{(int)(double)tmpRow["Room_Lp"]}'| " +
                      $"'{(int)(double)tmpRow["Dp_st"]}'| " +
                      $"'{tmpRow["Air_check"]}'| " +
                      $"'{tmpRow["Case_check"]}'| " +
                      $"'{tmpRow["Dp_min_check"]}'| " +
                      $"'{tmpRow["Room_check"]}'| " +
                      $"'{$"Air_Lw:{(int)(double)tmpRow["Air_Lw"]}"}'| " +
                      $"'{$"Air_Lp:{(int)(double)tmpRow["Air_Lp"]}"}'| " +
                      $"'{$"Case_Lw:{(int)(double)tmpRow["Case_Lw"]}"}'| " +
                      $"'{$"Case_Lp:{(int)(double)tmpRow["Case_Lp"]}"}'| " +
                      $"'{$"dp_st_min:{(int)(double)tmpRow["Dp_st_min"]}"}'| " +
                      $"'{tmpRow["Construction"]}'| " +
                      $"'{tmpRow["Size"]}'| " +
                      $"'{tmpRow["VDI6022"]}'| " +
                      $"'{tmpRow["Upstream"]}'| " +
                      $"'{tmpRow["Medium"]}'| " +
                      $"'{tmpRow["Actuator"]}'| " +
                      $"'{tmpRow["Analogue"]}'| " +
                      $"'{tmpRow["Digital"]}'| " +
                      $"'{tmpRow["Market"]}'| " +
                      $"'{tmpRow["Unit_image2"]}'| " +
                      $"'{tmpRow["Type2"]}'| " +
                      $"'{tmpRow["Oc2_p01_o01"]}'| " +
                      $"'{tmpRow["Oc2_p02_o01"]}'| " +
                      $"'{tmpRow["Oc2_p02_o02"]}'| " +
                      $"'{tmpRow["Oc2_p02_o03"]}'| " +
                      $"'{tmpRow["Oc2_p02_o04"]}'| " +
                      $"'{tmpRow["Oc2_p03_o01"]}'| " +
                      $"'{tmpRow["OC_p04_o01"]}'| " +
                      $"'{tmpRow["Variant_image"]}'| " +
                      $"'{tmpRow["Subposition_image"]}'| " +
                      $"'{tmpRow["Attachment"]}'| " +
                      $"'{tmpRow["Case_leakage"]}'| " +
                      $"'{tmpRow["Damper_leakage"]}'| " +
                      $"'{tmpRow["Variant_oc_text1"]}'| " +
                      $"'{tmpRow["Variant_oc_text2"]}'| " +
                      $"'{tmpRow["Unit_image"]}'| " +
                      $"'{tmpRow["Attachment_image"]}'| " +
                      $"'{tmpRow["Silencer_variant"]}'"
                  );
            }
        }
    }
}
