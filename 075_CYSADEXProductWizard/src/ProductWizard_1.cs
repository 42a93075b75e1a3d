using System;
using System.Collections.Generic;
using System.Linq;

using NLog;

using CYSADEX.Business.Product.Models;
using CYSADEX.Business.Product.BusFacade;

using CYSADEX.Data.Legacy;
using CYSADEX.Data.Models;

using CYSADEX.ProductWizard.Resources;
using CYSADEX.Data.Product.Services;
using CYSADEX.Common.Extensions;
using CYSADEX.Data.Common.Settings;
using CYSADEX.Core;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        /// <summary>
        /// Runs the unit-variant, control-component and silencer searches for one criteria set and
        /// pairs each unit variant with the control components found. Each call creates its own
        /// procedure object, so every call goes to the database again.
        /// </summary>
        public ResultDataSet GetResult(SearchData searchData)
        {
            // The procedure object keeps the rows of each Execute call in its own properties. The
            // query below reads those properties, so all three searches must run on this instance
            // before it is enumerated.
            var procedure = new ProductWizardLegacyStoredProcedures();

            IEnumerable<Tuple<ProductWizardSearch_2_UnitVariantsLegacy, IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy>>> unitVariants;
            try
            {
                // Materials and their parameters come from the procedure's own parameter holder,
                // not from the criteria set.
                var ok = procedure.ExecuteProductWizardSearch_2_UnitVariantsLegacy(
                    searchLanguageId: 0,
                    series: searchData.Oc_p01_o01,
                    features: searchData.Oc_p01_o02,
                    speedOfRotation: searchData.Oc_p01_o03,
                    moc: searchData.Oc_p02_o01,
                    flowDirection: searchData.Oc_p03_o01,
                    antiCondensationHeater: searchData.Oc_p04_o01,
                    pressureLossTSP: searchData.Dm_unitVariant.PressureLossTSP,
                    casingOutletCone: searchData.Dm_unitVariant.CasingOutletCone,
                    casingInsulation: searchData.Dm_unitVariant.CasingInsulation,
                    casingNoiseAttenuation: searchData.Dm_unitVariant.CasingNoiseAttenuation,
                    internalDampers: searchData.Dm_unitVariant.InternalDampers,
                    rotorTypeFan1: searchData.Dm_unitVariant.RotorTypeFan1,
                    rotorTypeFan2: searchData.Dm_unitVariant.RotorTypeFan2,
                    obsolete: searchData.Dm_unitVariant.Obsolete,
                    revisionRequired: searchData.Dm_unitVariant.RevisionRequired,
                    silencer: searchData.Dm_unitVariant.Silencer,
                    explosionProof: searchData.Dm_unitVariant.ExplosionProof,
                    packagingOptions: searchData.Dm_unitVariant.PackagingOptions,
                    motorCondition: searchData.Dm_control.MotorCondition,
                    voltage: searchData.Dm_control.Voltage,
                    avLocationType: searchData.Dm_control.AVLocationType,
                    avLocationSwitch: searchData.Dm_control.AVLocationSwitch,
                    frequencyConverterFieldMount: searchData.Dm_control.FrequencyConverterFieldMount,
                    frequencyConverterAssemblyOther: searchData.Dm_control.FrequencyConverterAssemblyOther,
                    interreservedForVFD: searchData.Dm_control.InterreservedForVFD,
                    modulatingDampers: searchData.Dm_control.ModulatingDampers,
                    supplyAirMinTemp: searchData.Cm_1.SupplyAirMinTemp,
                    supplyAirMaxTemp: searchData.Cm_1.SupplyAirMaxTemp,
                    dbv: searchData.Cm_1.DBV.ToString(),
                    power: searchData.Cm_1.Power,
                    panel: searchData.Dm_control.Panel,
                    voltageVar: searchData.Cm_2.Voltage,
                    scrCondition: searchData.Dm_control.SCRCondition,
                    motorFFG: searchData.Dm_control.MotorFFG,
                    controller: searchData.Dm_control.Controller,
                    overarchingModel: searchData.Dm_control.OverarchingModel,
                    statusSignaling: searchData.Dm_control.StatusSignaling,
                    modification: searchData.Dm_control.Modification,
                    installationDevicesForSensors: searchData.Dm_control.InstallationDevicesForSensors,
                    interreservedForDifferentControlVersions: searchData.Dm_control.InterreservedForDifferentControlVersions,
                    materials: procedure.StoredProcedureParameters.Cm_materials,
                    materialsParams: procedure.StoredProcedureParameters.Cm_materialsParams
                    );

                // Both follow-up searches are keyed on the criteria set's unit variant id, not on
                // the ids returned by the first search.
                ok = procedure.ExecuteProductWizardSearch_3_ControlComponentsLegacy(
                     unitVariantId: searchData.Dm_unitVariant.Id
                    );


                ok = procedure.ExecuteProductWizardSearch_SilencerVariantsLegacy(
                    unitVariantId: searchData.Dm_unitVariant.Id
                   );

                // Deferred query that reads the procedure's result properties when the caller
                // enumerates it. Every unit variant is paired with the same full control-component
                // set. If that set is empty, the "where" removes every unit variant and the result
                // is empty.
                unitVariants =
                    from unitVariant in procedure.ProductWizardSearch_2_UnitVariantsLegacy
                    let joinedVariants =
                        from controlComponentsMPComponentVariants
                        in procedure.ProductWizardSearch_3_ControlComponentsLegacy
                        select controlComponentsMPComponentVariants

                     let variants = from silencerVariants
                                             in procedure.ProductWizardSearch_SilencerVariantsLegacy
                                   select silencerVariants
                    where joinedVariants.Any()
                    select Tuple.Create(unitVariant, joinedVariants);
            }
            catch (Exception e)
            {
                // Logs and rethrows with "throw;" so the original stack trace is kept for the
                // caller.
                var logger = LogManager.GetCurrentClassLogger();
                logger.Error(Messages.TechSelectionProductWizard, e);
                throw;
            }

            return new ResultDataSet(unitVariants);
        }

        /// <summary>
        /// Builds one result per criteria set, then sorts the sets and merges them into groups
        /// (sections v2 and v3). Only the v2 groups are returned. An empty input gives an empty
        /// result set.
        /// </summary>
        public ResultDataSet GetWholeResult1(IEnumerable<SearchData> searchDataList)
        {
            IList<ResultData> productResults = new List<ResultData>();
            IList<ResultData> productResultsFilteredV2 = new List<ResultData>();
            IList<ResultData> productResultsFilteredLastAV = new List<ResultData>();

            try
            {
                foreach (var searchData in searchDataList)
                {
                    ResultDataSet result = this.GetResult(searchData);
                    var item = new ResultData(
                        oc_p01: new OC_P01(searchData.Oc_p01_o01, searchData.Oc_p01_o02, searchData.Oc_p01_o03),
                        oc_p02: new OC_P02(searchData.Oc_p02_o01),
                        oc_p03: new OC_P03(searchData.Oc_p03_o01, searchData.Oc_p03_o02),
                        oc_p04: new OC_P04(searchData.Oc_p04_o01),
                        dm_unitVariant: searchData.Dm_unitVariant,
                        dm_control: searchData.Dm_control,
                        cm_1: searchData.Cm_1,
                        cm_2: searchData.Cm_2,
                        result: result);

                    // Runs one search per criteria set. Any failure here aborts the whole call
                    // through the catch below.
                    productResults.Add(item);
                }

                #region v2
                // Sorting by all six option keys puts equal sets next to each other. The grouping
                // loops only compare neighbours, so they depend on this order.
                searchDataList = searchDataList.OrderBy(q => q.Oc_p03_o01).ThenBy(q => q.Oc_p01_o03).ThenBy(q => q.Oc_p01_o02).
                    ThenBy(r => r.Oc_p01_o01).ThenBy(p => p.Oc_p02_o01).ThenBy(o => o.Oc_p04_o01).ToList();

                // The "last" values hold the previous set's keys. Starting them as empty strings
                // together with "count" makes the first set never close a group.
                int count = 0;
                string lastP03 = string.Empty;
                string lastP01o3 = string.Empty;
                string lastP01o2 = string.Empty;
                string lastP01o1 = string.Empty;
                string lastP02o1 = string.Empty;
                string lastP04o1 = string.Empty;
                List<SearchData> lastSearchDataList = new List<SearchData>();
                foreach (var searchData in searchDataList)
                {
                    // A pending group is closed only when the keys change, the previous set's
                    // Oc_p02_o01 contains '-', and this is not the first set. Otherwise sets keep
                    // collecting into one group across key changes. Example with sorted Oc_p02_o01
                    // values "A-1", "B", "C": at "B" the group is closed; at "C" the
                    // previous value "B" has no '-', so "B" and "C" stay together for the final
                    // flush.
                    if (!(lastP03.Equals(searchData.Oc_p03_o01) &&
                          lastP01o3.Equals(searchData.Oc_p01_o03) &&
                          lastP01o2.Equals(searchData.Oc_p01_o02) &&
                          lastP01o1.Equals(searchData.Oc_p01_o01) &&
                          lastP02o1.Equals(searchData.Oc_p02_o01) &&
                          lastP04o1.Equals(searchData.Oc_p04_o01)) &&
                          (lastP02o1.Contains('-')) &&
                          (count != 0))
                    {
                        // The search is re-run with the group's last set. The output takes Oc_p01,
                        // Oc_p03_o02 and Oc_p04 from the first set, and Oc_p02, the unit variant,
                        // control and Cm values from the last set.
                        ResultDataSet result = this.GetResult(lastSearchDataList[lastSearchDataList.Count - 1]);
                        var item = new ResultData(
                            oc_p01: new OC_P01(lastSearchDataList[0].Oc_p01_o01, lastSearchDataList[0].Oc_p01_o02, lastSearchDataList[0].Oc_p01_o03),
                            oc_p02: new OC_P02(lastSearchDataList[lastSearchDataList.Count - 1].Oc_p02_o01),
                            oc_p03: new OC_P03(lastP03, lastSearchDataList[0].Oc_p03_o02),
                            oc_p04: new OC_P04(lastSearchDataList[0].Oc_p04_o01),
                            dm_unitVariant: lastSearchDataList[lastSearchDataList.Count - 1].Dm_unitVariant,
                            dm_control: lastSearchDataList[lastSearchDataList.Count - 1].Dm_control,
                            cm_1: lastSearchDataList[lastSearchDataList.Count - 1].Cm_1,
                            cm_2: lastSearchDataList[lastSearchDataList.Count - 1].Cm_2,
                            result: result);

                        productResultsFilteredV2.Add(item);
                        lastSearchDataList.Clear();
                    }


                    // The keys are updated only after the close check, so that check compares
                    // against the previous set.
                    lastP03 = searchData.Oc_p03_o01;
                    lastP01o1 = searchData.Oc_p01_o01;
                    lastP01o2 = searchData.Oc_p01_o02;
                    lastP01o3 = searchData.Oc_p01_o03;
                    lastP02o1 = searchData.Oc_p02_o01;
                    lastP04o1 = searchData.Oc_p04_o01;
                    lastSearchDataList.Add(searchData);
                    count++;
                }

                // Covers a single criteria set that left nothing pending, so that one set still
                // produces a group.
                if (searchDataList.Count() == 1 && lastSearchDataList.Count() == 0 && productResultsFilteredV2.Count() == 0)
                {
                    lastSearchDataList.Add(searchDataList.ToArray()[0]);
                }

                // Flushes the group still open after the loop. Without it the final group would be
                // lost.
                if (lastSearchDataList.Count() > 0)
                {
                    ResultDataSet result = this.GetResult(lastSearchDataList[lastSearchDataList.Count - 1]);
                    var item = new ResultData(
                            oc_p01: new OC_P01(lastSearchDataList[0].Oc_p01_o01, lastSearchDataList[0].Oc_p01_o02, lastSearchDataList[0].Oc_p01_o03),
                            oc_p02: new OC_P02(lastSearchDataList[lastSearchDataList.Count - 1].Oc_p02_o01),
                            oc_p03: new OC_P03(lastP03, lastSearchDataList[0].Oc_p03_o02),
                            oc_p04: new OC_P04(lastSearchDataList[0].Oc_p04_o01),
                            dm_unitVariant: lastSearchDataList[lastSearchDataList.Count - 1].Dm_unitVariant,
                            dm_control: lastSearchDataList[lastSearchDataList.Count - 1].Dm_control,
                            cm_1: lastSearchDataList[lastSearchDataList.Count - 1].Cm_1,
                            cm_2: lastSearchDataList[lastSearchDataList.Count - 1].Cm_2,
                            result: result);

                    productResultsFilteredV2.Add(item);
                    lastSearchDataList.Clear();
                }
                #endregion

                #region v3
                // Re-sorts the same way as v2 and resets all tracking state before the second
                // grouping pass.
                searchDataList = searchDataList.OrderBy(q => q.Oc_p03_o01).ThenBy(q => q.Oc_p01_o03).ThenBy(q => q.Oc_p01_o02).
                    ThenBy(r => r.Oc_p01_o01).ThenBy(p => p.Oc_p02_o01).ThenBy(o => o.Oc_p04_o01).ToList();

                count = 0;
                lastP03 = string.Empty;
                lastP01o3 = string.Empty;
                lastP01o2 = string.Empty;
                lastP01o1 = string.Empty;
                lastP02o1 = string.Empty;
                lastP04o1 = string.Empty;
                lastSearchDataList = new List<SearchData>();
                // Counts the groups closed inside the loop. The single-set check below uses it the
                // way v2 uses the size of its output list.
                int groupCount = 0;
                foreach (var searchData in searchDataList)
                {
                    // Unlike v2, any change in the six keys closes the group, so each group holds
                    // sets with identical keys.
                    if (!(lastP03.Equals(searchData.Oc_p03_o01) &&
                          lastP01o3.Equals(searchData.Oc_p01_o03) &&
                          lastP01o2.Equals(searchData.Oc_p01_o02) &&
                          lastP01o1.Equals(searchData.Oc_p01_o01) &&
                          lastP02o1.Equals(searchData.Oc_p02_o01) &&
                          lastP04o1.Equals(searchData.Oc_p04_o01)) &&
                          (count != 0))
                    {
                        ResultDataSet result = this.GetResult(lastSearchDataList[lastSearchDataList.Count - 1]);

                        var item = new ResultData(
                            oc_p01: new OC_P01(lastSearchDataList[0].Oc_p01_o01, lastSearchDataList[0].Oc_p01_o02, lastSearchDataList[0].Oc_p01_o03),
                            oc_p02: new OC_P02(lastSearchDataList[lastSearchDataList.Count - 1].Oc_p02_o01),
                            oc_p03: new OC_P03(lastP03, lastSearchDataList[0].Oc_p03_o02),
                            oc_p04: new OC_P04(lastSearchDataList[0].Oc_p04_o01),
                            dm_unitVariant: lastSearchDataList[lastSearchDataList.Count - 1].Dm_unitVariant,
                            dm_control: lastSearchDataList[lastSearchDataList.Count - 1].Dm_control,
                            cm_1: lastSearchDataList[lastSearchDataList.Count - 1].Cm_1,
                            cm_2: lastSearchDataList[lastSearchDataList.Count - 1].Cm_2,
                            result: result);

                        productResultsFilteredLastAV.Add(item);
                        lastSearchDataList.Clear();
                        groupCount++;
                    }

                    lastP03 = searchData.Oc_p03_o01;
                    lastP01o1 = searchData.Oc_p01_o01;
                    lastP01o2 = searchData.Oc_p01_o02;
                    lastP01o3 = searchData.Oc_p01_o03;
                    lastP02o1 = searchData.Oc_p02_o01;
                    lastP04o1 = searchData.Oc_p04_o01;
                    lastSearchDataList.Add(searchData);
                    count++;
                }

                if (searchDataList.Count() == 1 && lastSearchDataList.Count() == 0 && groupCount == 0)
                {
                    lastSearchDataList.Add(searchDataList.ToArray()[0]);
                }

                if (lastSearchDataList.Count() > 0)
                {
                    ResultDataSet result = this.GetResult(lastSearchDataList[lastSearchDataList.Count - 1]);
                    var item = new ResultData(
                            oc_p01: new OC_P01(lastSearchDataList[0].Oc_p01_o01, lastSearchDataList[0].Oc_p01_o02, lastSearchDataList[0].Oc_p01_o03),
                            oc_p02: new OC_P02(lastSearchDataList[lastSearchDataList.Count - 1].Oc_p02_o01),
                            oc_p03: new OC_P03(lastP03, lastSearchDataList[0].Oc_p03_o02),
                            oc_p04: new OC_P04(lastSearchDataList[0].Oc_p04_o01),
                            dm_unitVariant: lastSearchDataList[lastSearchDataList.Count - 1].Dm_unitVariant,
                            dm_control: lastSearchDataList[lastSearchDataList.Count - 1].Dm_control,
                            cm_1: lastSearchDataList[lastSearchDataList.Count - 1].Cm_1,
                            cm_2: lastSearchDataList[lastSearchDataList.Count - 1].Cm_2,
                            result: result);

                    productResultsFilteredLastAV.Add(item);
                    lastSearchDataList.Clear();
                }

                #endregion
            }
            catch(Exception ex)
            {
                // Any failure is wrapped with the original exception as the inner exception.
                throw new Exception("Error ", ex);
            }
            // Only the v2 groups are returned. The per-set results and the v3 groups are not part
            // of the result.
            return new ResultDataSet(productResultsFilteredV2);
        }

        /// <summary>
        /// One result per criteria set, in input order, with no sorting or grouping. An exception
        /// from any search propagates unchanged.
        /// </summary>
        public ResultDataSet GetWholeResult2(IEnumerable<SearchData> searchDataList)
        {
            IList<ResultData> productResults = new List<ResultData>();

            foreach (var searchData in searchDataList)
            {
                ResultDataSet result = this.GetResult(searchData);
                var item = new ResultData(
                    oc_p01: new OC_P01(searchData.Oc_p01_o01, searchData.Oc_p01_o02, searchData.Oc_p01_o03),
                    oc_p02: new OC_P02(searchData.Oc_p02_o01),
                    oc_p03: new OC_P03(searchData.Oc_p03_o01, searchData.Oc_p03_o02),
                    oc_p04: new OC_P04(searchData.Oc_p04_o01),
                    dm_unitVariant: searchData.Dm_unitVariant,
                    dm_control: searchData.Dm_control,
                    cm_1: searchData.Cm_1,
                    cm_2: searchData.Cm_2,
                    result: result);

                productResults.Add(item);
            }

            return new ResultDataSet(productResults);
        }
    }
}
