/*
 * Turns a product wizard filter set into result rows, then into product items for output. Search
 * works out a requested flow range from the filter and runs four repository queries. It keeps the
 * series and unit variants whose option codes are allowed and whose catalogue range covers the
 * request. It groups the survivors into per-type search filters, writes them back onto the filter
 * set, and builds one ResultData per type. CreateOutputlist maps those rows to catalog or hydronic
 * items, using the three image helpers for picture paths, and GetHElementLength supplies the
 * length factor used when Search derives flow from H-element data.
 */
using CYSADEX.BusinessLogic.Common;
using CYSADEX.Core;
using CYSADEX.Core.Settings;
using NLog;
using NLog.Fluent;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using CYSADEX.Core.Extensions;
using CYSADEX.Data;
using CYSADEX.Data.Interfaces;
using CYSADEX.Data.Models;
using Tools.Interchange;
using CYSADEX.Business.Product.Configuration;
using CYSADEX.BusinessLogic.Common.DTO;
using CYSADEX.Business.Product.Hydronic.SpecialData;
using System.Runtime.CompilerServices;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        #region V2.0 - New search and data model

        /// <summary>
        /// Returns null when tacFilter, either repository or the translation service is null, or
        /// when the series query is empty. Otherwise it returns one ResultData per product type, or
        /// one per FilterTypeList entry in full mode. It also changes tacFilter: Vmin and Vmax may
        /// be set, ProductSearchFilters is replaced by the grouped filters built below, and Id is
        /// set at the end.
        /// </summary>
        public List<ResultData> Search(TacFilterSet tacFilter, List<FilterType> FilterTypeList, bool isFullMode, ProductWizardRepository wizardRepo, ProductWizardSearchRepository searchRepo, ITranslatingService translationService, ProductWizardCalculationRepository calculationRepo, ProductWizardCalculationHelper calculationHelper, ProductWizardCalcCheckRepository calcCheckRepo, ProductWizardNW NW, ProductWizardAcousticValuesRepository avrepo)
        {
            if (tacFilter == null || wizardRepo == null || searchRepo == null || translationService == null)
            {
                return null;
            }

            // Initialize variables
            double Vmin = 0;
            // Requested flow range, used in the range test on catalogue rows and as the fallback
            // values of result rows. Both stay 0 when the filter gives no V, no Sac and no
            // complete H-element data.
            double Vmax = 0;

            double Vmin_list = 0;
            // Copies passed to result rows built without catalogue ranges; every branch below sets
            // them equal to Vmin and Vmax.
            double Vmax_list = 0;

            double Vmin_alter = 0;
            // Range for the second pass over the type rows; nothing in this method changes them
            // from 0.
            double Vmax_alter = 0;

            // A direct flow V wins over Sac, and Sac wins over the H-element inputs. V = 250 gives
            // Vmin = Vmax = 250.
            if (tacFilter.V > 0)
            {
                Vmin = (double)tacFilter.V;
                Vmax = (double)tacFilter.V;

                Vmin_list = Vmin;
                Vmax_list = Vmax;
            }
            else
            {
                if (tacFilter.Sac.HasValue && tacFilter.Sac > 0)
                {
                    // 3.6 is a double literal, so Sac = 100 gives 360. Later steps compare this
                    // value exactly against catalogue limits.
                    Vmin = (double)tacFilter.Sac * 3.6;
                    Vmin_list = Vmin;

                    Vmax = (double)tacFilter.Sac * 3.6;
                    Vmax_list = Vmax;
                }
                else if (tacFilter.Eh.HasValue && tacFilter.Bh.HasValue && tacFilter.Qh.HasValue && tacFilter.Study.HasValue && tacFilter.Eh > 0 && tacFilter.Bh > 0 && tacFilter.Qh > 0 && tacFilter.Study > 0)
                {
                    // All four H-element inputs must be present and positive, and the length comes
                    // from Bh. Example: Bh = 592 gives length 0.65, so Study = 2 yields Vmin =
                    // 0.65 × 2 × 3.6 = 4.68, and Qh = 3 yields Vmax = 0.65 × 592 × 3 × 3.6 =
                    // 4155.84. Both values are also written back onto tacFilter.
                    GetHElementLength(tacFilter, out var length);
                    Vmin = tacFilter.Vmin = length * (double)tacFilter.Study * 3.6;
                    Vmax = tacFilter.Vmax = length * (double)tacFilter.Bh * (double)tacFilter.Qh * 3.6;

                    Vmin_list = Vmin;
                    Vmax_list = Vmax;
                }
            }

            // Query for search properties - new architecture
            string id;

            // Only the Id of the first incoming filter is kept. The incoming list is then dropped
            // so that grouping further down starts afresh, and the Id is put back on tacFilter
            // just before returning.
            if (tacFilter.ProductSearchFilters != null && tacFilter.ProductSearchFilters.Count > 0)
            {
                var firstFilter = tacFilter.ProductSearchFilters.First();
                id = firstFilter.Id;

                tacFilter.ProductSearchFilters = null;
            }
            else
            {
                id = "";
            }

            #region Fire search queries

            // An empty series result ends the search with null. The foreach below enumerates
            // dbQuery1 itself, not the limited1 list.
            var dbQuery1 = searchRepo.Search_0_Series(tacFilter);
            var limited1 = dbQuery1.ToList();
            if (limited1.Count <= 0)
            {
                return null;
            }


            // Type rows, unit variants and control components are fetched once for the whole
            // filter and matched in memory per series below.
            var succeeding2 = searchRepo.Search_1_Types_with_silencersAndControlUnit(tacFilter);

            var succeeding3 = searchRepo.Search_2_UnitVariants(tacFilter);
            var succeeding3s = searchRepo.Search_3_ControlComponents(tacFilter);

            #endregion

            // Building the list while running the queries

            var uniqueSearchFilters = new List<ProductSearchFilter>();
            var uniqueData = new List<ResultData>();
            // Entries collected across all series. In non-full mode entries are added here
            // directly; in full mode they are gathered per series first and merged at the end of
            // each series.
            var rawTypeData = new List<TypeSearchData>(); // for AHU search pages

            // A series is skipped when ValidIbl is false, or when the filter asks for catalogue by
            // room attenuation or by room number and the series is not valid for that. && binds
            // tighter than ||, so each flag only guards its own validity check.
            foreach (var series in dbQuery1)
            {
                if (!series.ValidIbl || tacFilter.CatalogByRoomAttenuation && !series.ValidRoomAttLpA || tacFilter.CatalogByRoomNr && !series.ValidNR)
                {
                    continue;
                }

                var serie = series.Type;
                // Per-series buffer. In non-full mode the first pass adds nothing to it, so the
                // emptiness check after that pass moves straight on to the next series.
                List<TypeSearchData> rawTypeDataForSerie = new List<TypeSearchData>();

                foreach (var row in succeeding2)
                {
                    // A type row passes only if it belongs to this series and each optional code
                    // (group 01 o00 and o01, group 02 o02 and o03) is null or listed in its
                    // RelevantSignatures. The mandatory codes Oc_p02_o01 and Oc_p04_o01 must be
                    // listed, and the row's range must cover the requested range scaled by
                    // V_unit_factor. Example: a request of 360 with factor 1 lets a 100–500 row
                    // pass, but a 400–800 row fails because 400 > 360.
                    if (row.Type != serie
                    || !object.Equals(row.Oc_p01_o00, null) && !tacFilter.values0100.RelevantSignatures.Contains(row.Oc_p01_o00)
                    || !object.Equals(row.Oc_p01_o01, null) && !tacFilter.values0101.RelevantSignatures.Contains(row.Oc_p01_o01)
                    || !tacFilter.values0201.RelevantSignatures.Contains(row.Oc_p02_o01)
                    || !object.Equals(row.Oc_p02_o02, null) && !tacFilter.values0202.RelevantSignatures.Contains(row.Oc_p02_o02)
                    || !object.Equals(row.Oc_p02_o03, null) && !tacFilter.values0203.RelevantSignatures.Contains(row.Oc_p02_o03)
                    || !tacFilter.values0401.RelevantSignatures.Contains(row.Oc_p04_o01)
                    || !(row.Vmin <= Vmin * tacFilter.V_unit_factor && row.Vmax >= Vmax * tacFilter.V_unit_factor))
                    {
                        continue;
                    }

                    // Unit variants belonging to the row: every code of both code sets and both
                    // range limits must match exactly. The query is lazy and runs when the foreach
                    // enumerates it.
                    var unitVariants = succeeding3.Where(v =>
                       v.Type == row.Type && v.Oc_p01_o00 == row.Oc_p01_o00 &&
                       v.Oc_p01_o01 == row.Oc_p01_o01 && v.Oc_p02_o01 == row.Oc_p02_o01 &&
                       v.Oc_p02_o02 == row.Oc_p02_o02 && v.Oc_p02_o03 == row.Oc_p02_o03 &&
                       v.Vmin == row.Vmin && v.Vmax == row.Vmax && v.Oc2_p01_o01 == row.Oc2_p01_o01 &&
                       v.Oc2_p02_o01 == row.Oc2_p02_o01 && v.Oc2_p02_o02 == row.Oc2_p02_o02 &&
                       v.Oc2_p02_o03 == row.Oc2_p02_o03 && v.Oc2_p02_o04 == row.Oc2_p02_o04);


                    foreach (var resultUnitVariant in unitVariants)
                    {
                        // De-duplication on Type plus seven option codes. Full mode checks only
                        // this series' buffer, while non-full mode checks every entry collected so
                        // far across series. Variants sharing Type and these seven codes yield one
                        // entry, and later ones are dropped.
                        if (isFullMode && !rawTypeDataForSerie.Any(x => x.Type == resultUnitVariant.Type && x.Oc_p01_o00 == resultUnitVariant.Oc_p01_o00 && x.Oc_p01_o01 == resultUnitVariant.Oc_p01_o01 && x.Oc_p02_o01 == resultUnitVariant.Oc_p02_o01 && x.Oc_p02_o02 == resultUnitVariant.Oc_p02_o02 && x.Oc_p02_o03 == resultUnitVariant.Oc_p02_o03 && x.Oc_p02_o04 == resultUnitVariant.Oc_p02_o04) || !isFullMode && !rawTypeData.Any(x => x.Type == resultUnitVariant.Type && x.Oc_p01_o00 == resultUnitVariant.Oc_p01_o00 && x.Oc_p01_o01 == resultUnitVariant.Oc_p01_o01 && x.Oc_p02_o01 == resultUnitVariant.Oc_p02_o01 && x.Oc_p02_o02 == resultUnitVariant.Oc_p02_o02 && x.Oc_p02_o03 == resultUnitVariant.Oc_p02_o03 && x.Oc_p02_o04 == resultUnitVariant.Oc_p02_o04))
                        {
                            if (isFullMode)
                            {
                                // Full mode adds one entry per matching control component, taking
                                // the list and min/max ranges from that component. A variant with
                                // no matching component adds nothing, so the series can still end
                                // up empty.
                                var query3 = succeeding3s.Where(s => s.Type == resultUnitVariant.Type &&
                                                               s.Oc_p01_o00 == resultUnitVariant.Oc_p01_o00 &&
                                                               s.Oc_p01_o01 == resultUnitVariant.Oc_p01_o01 &&
                                                               s.Oc_p02_o01 == resultUnitVariant.Oc_p02_o01 &&
                                                               s.Oc_p02_o02 == resultUnitVariant.Oc_p02_o02 &&
                                                               s.Oc_p02_o03 == resultUnitVariant.Oc_p02_o03 &&
                                                               s.Oc_p02_o04 == resultUnitVariant.Oc_p02_o04).ToList();

                                for (int i = 0; i < query3.Count; i++)
                                {
                                    CYSADEX.Data.Models.ProductWizardSearch_3_ControlComponentsLegacy joinedVariant = query3[i];

                                    rawTypeDataForSerie.Add(new TypeSearchData()
                                    {
                                        Type = resultUnitVariant.Type,
                                        Oc_p01_o00 = resultUnitVariant.Oc_p01_o00,
                                        Oc_p01_o01 = resultUnitVariant.Oc_p01_o01,
                                        Oc_p02_o01 = resultUnitVariant.Oc_p02_o01,
                                        Oc_p02_o02 = resultUnitVariant.Oc_p02_o02,
                                        Oc_p02_o03 = resultUnitVariant.Oc_p02_o03,
                                        Oc_p02_o04 = resultUnitVariant.Oc_p02_o04,
                                        Vmin_list = joinedVariant.Vmin_list,
                                        Vmax_list = joinedVariant.Vmax_list,
                                        Vmin_min = joinedVariant.Vmin_min,
                                        Vmax_max = joinedVariant.Vmax_max,
                                    });
                                }
                            }
                            else
                            {
                                // Non-full mode adds one entry per variant, using the variant's
                                // own range for both the list values and the min/max values.
                                rawTypeData.Add(new TypeSearchData()
                                {
                                    Type = resultUnitVariant.Type,
                                    Oc_p01_o00 = resultUnitVariant.Oc_p01_o00,
                                    Oc_p01_o01 = resultUnitVariant.Oc_p01_o01,
                                    Oc_p02_o01 = resultUnitVariant.Oc_p02_o01,
                                    Oc_p02_o02 = resultUnitVariant.Oc_p02_o02,
                                    Oc_p02_o03 = resultUnitVariant.Oc_p02_o03,
                                    Oc_p02_o04 = resultUnitVariant.Oc_p02_o04,
                                    Vmin_list = resultUnitVariant.Vmin,
                                    Vmax_list = resultUnitVariant.Vmax,
                                    Vmin_min = resultUnitVariant.Vmin,
                                    Vmax_max = resultUnitVariant.Vmax,
                                });
                            }
                        }
                    }
                }

                // Series with no collected entries are skipped before the second pass.
                if (rawTypeDataForSerie.Count == 0)
                {
                    continue;
                }

                // Second pass with the same code filter, but the range test uses Vmin_alter and
                // Vmax_alter, both 0. Only rows with Vmin at most 0 and Vmax at least 0 qualify,
                // whatever V_unit_factor is. Entries from this pass carry list ranges of 0 and
                // keep the variant's range as min/max.
                foreach (var row in succeeding2)
                {
                    if (row.Type != serie
                    || !object.Equals(row.Oc_p01_o00, null) && !tacFilter.values0100.RelevantSignatures.Contains(row.Oc_p01_o00)
                    || !object.Equals(row.Oc_p01_o01, null) && !tacFilter.values0101.RelevantSignatures.Contains(row.Oc_p01_o01)
                    || !tacFilter.values0201.RelevantSignatures.Contains(row.Oc_p02_o01)
                    || !object.Equals(row.Oc_p02_o02, null) && !tacFilter.values0202.RelevantSignatures.Contains(row.Oc_p02_o02)
                    || !object.Equals(row.Oc_p02_o03, null) && !tacFilter.values0203.RelevantSignatures.Contains(row.Oc_p02_o03)
                    || !tacFilter.values0401.RelevantSignatures.Contains(row.Oc_p04_o01)
                    || !(row.Vmin <= Vmin_alter * tacFilter.V_unit_factor && row.Vmax >= Vmax_alter * tacFilter.V_unit_factor))
                    {
                        continue;
                    }
                    var unitVariants = succeeding3.Where(v =>
                       v.Type == row.Type && v.Oc_p01_o00 == row.Oc_p01_o00 &&
                       v.Oc_p01_o01 == row.Oc_p01_o01 && v.Oc_p02_o01 == row.Oc_p02_o01 &&
                       v.Oc_p02_o02 == row.Oc_p02_o02 && v.Oc_p02_o03 == row.Oc_p02_o03 &&
                       v.Vmin == row.Vmin && v.Vmax == row.Vmax && v.Oc2_p01_o01 == row.Oc2_p01_o01 &&
                       v.Oc2_p02_o01 == row.Oc2_p02_o01 && v.Oc2_p02_o02 == row.Oc2_p02_o02 &&
                       v.Oc2_p02_o03 == row.Oc2_p02_o03 && v.Oc2_p02_o04 == row.Oc2_p02_o04);

                    foreach (var resultUnitVariant in unitVariants)
                    {
                        if (!rawTypeData.Any(x => x.Type == resultUnitVariant.Type && x.Oc_p01_o00 == resultUnitVariant.Oc_p01_o00 && x.Oc_p01_o01 == resultUnitVariant.Oc_p01_o01 && x.Oc_p02_o01 == resultUnitVariant.Oc_p02_o01 && x.Oc_p02_o02 == resultUnitVariant.Oc_p02_o02 && x.Oc_p02_o03 == resultUnitVariant.Oc_p02_o03 && x.Oc_p02_o04 == resultUnitVariant.Oc_p02_o04))
                        {
                            rawTypeDataForSerie.Add(new TypeSearchData()
                            {
                                Type = resultUnitVariant.Type,
                                Oc_p01_o00 = resultUnitVariant.Oc_p01_o00,
                                Oc_p01_o01 = resultUnitVariant.Oc_p01_o01,
                                Oc_p02_o01 = resultUnitVariant.Oc_p02_o01,
                                Oc_p02_o02 = resultUnitVariant.Oc_p02_o02,
                                Oc_p02_o03 = resultUnitVariant.Oc_p02_o03,
                                Oc_p02_o04 = resultUnitVariant.Oc_p02_o04,
                                Vmin_list = 0,
                                Vmax_list = 0,
                                Vmin_min = resultUnitVariant.Vmin,
                                Vmax_max = resultUnitVariant.Vmax,
                            });
                        }
                    }
                }

                // Merges this series' entries, so later series and the grouping below see them.
                rawTypeData.AddRange(rawTypeDataForSerie);
            }

            // The incoming filters were cleared above, so grouping starts from a new empty list
            // when the property is null.
            if (tacFilter.ProductSearchFilters == null)
            {
                tacFilter.ProductSearchFilters = new List<ProductSearchFilter>();
            }

            // Groups entries by Type and five option codes; Oc_p02_o04 is not part of the key,
            // though the first entry's value is stored. Sorting by Vmin_min then Vmax_max fills
            // each filter's four lists in that order, and the first entry of a group creates the
            // filter with a new Guid Id. Example: two entries of one group with Vmin_min 50 and 20
            // give Vmin_min_min_list {20, 50}.
            foreach (var rawData in rawTypeData.OrderBy(r => r.Vmin_min).ThenBy(r => r.Vmax_max).ToList())
            {
                var filter = tacFilter.ProductSearchFilters.Find(x => x.Type == rawData.Type && x.Oc_p01_o00 == rawData.Oc_p01_o00 && x.Oc_p01_o01 == rawData.Oc_p01_o01 && x.Oc_p02_o01 == rawData.Oc_p02_o01 && x.Oc_p02_o02 == rawData.Oc_p02_o02 && x.Oc_p02_o03 == rawData.Oc_p02_o03);
                if (filter == null)
                {
                    filter = new ProductSearchFilter
                    {
                        Id = Guid.NewGuid().ToString(),
                        Type = rawData.Type,
                        Oc_p01_o00 = rawData.Oc_p01_o00,
                        Oc_p01_o01 = rawData.Oc_p01_o01,
                        Oc_p02_o01 = rawData.Oc_p02_o01,
                        Oc_p02_o02 = rawData.Oc_p02_o02,
                        Oc_p02_o03 = rawData.Oc_p02_o03,
                        Oc_p02_o04 = rawData.Oc_p02_o04,
                        Vmin_list_list = new List<double?> { rawData.Vmin_list },
                        Vmax_list_list = new List<double?> { rawData.Vmax_list },
                        Vmin_min_min_list = new List<double?> { rawData.Vmin_min },
                        Vmax_max_max_list = new List<double?> { rawData.Vmax_max },
                    };

                    tacFilter.ProductSearchFilters.Add(filter);
                }
                else
                {
                    filter.Vmin_list_list.Add(rawData.Vmin_list);
                    filter.Vmax_list_list.Add(rawData.Vmax_list);
                    filter.Vmin_min_min_list.Add(rawData.Vmin_min);
                    filter.Vmax_max_max_list.Add(rawData.Vmax_max);
                }
            }

            // For AHU search pages filters restore all applied user selections via URL.
            // Filters are not processed, data is filtered by product type
            if (isFullMode)
            {
                // Full mode builds one result filter per FilterTypeList entry, each carrying the
                // lowest Vmin_list and highest Vmax_list of all entries. Its min/max lists stay
                // empty, so its result row takes the requested flow values, not catalogue ranges.
                var overallMinVmin = rawTypeData.Min(x => x.Vmin_list);
                var overallMaxVmax = rawTypeData.Max(x => x.Vmax_list);

                for (int i = 0; i < FilterTypeList.Count; i++)
                {
                    var uniqueFilter = new ProductSearchFilter
                    {
                        Id = Guid.NewGuid().ToString(),
                        Name = FilterTypeList[i].type,
                        Type = FilterTypeList[i].type,
                        Oc_p01_o00 = null,
                        Oc_p01_o01 = null,
                        Oc_p02_o01 = null,
                        Oc_p02_o02 = null,
                        Oc_p02_o03 = null,
                        Oc_p02_o04 = null,
                        Vmin_list_list = new List<double?> { overallMinVmin },
                        Vmax_list_list = new List<double?> { overallMaxVmax },
                        Vmin_min_min_list = new List<double?>(),
                        Vmax_max_max_list = new List<double?>()
                    };

                    uniqueSearchFilters.Add(uniqueFilter);
                }
            }
            else
            {
                // Non-full mode builds one result filter per distinct Type. The sort key is that
                // Type's grouped filter whose five key codes are all null, or null when there is
                // none. OrderBy is stable, so types with equal keys keep their first-seen order.
                var unqSearchFilters = rawTypeData.Select(r => new { r.Type }).Distinct()
                    .OrderBy(c => tacFilter.ProductSearchFilters.Find(x => x.Type == c.Type
                        && x.Oc_p01_o00 == null && x.Oc_p01_o01 == null
                        && x.Oc_p02_o01 == null && x.Oc_p02_o02 == null
                        && x.Oc_p02_o03 == null));

                foreach (var filter in unqSearchFilters)
                {
                    var uniqueFilter = new ProductSearchFilter
                    {
                        Id = Guid.NewGuid().ToString(),
                        Name = filter.Type,
                        Type = filter.Type,
                        Oc_p01_o00 = null,
                        Oc_p01_o01 = null,
                        Oc_p02_o01 = null,
                        Oc_p02_o02 = null,
                        Oc_p02_o03 = null,
                        Oc_p02_o04 = null,
                        Vmin_list_list = rawTypeData.Where(x => x.Type == filter.Type).Select(x => x.Vmin_list).OrderBy(x => x).ToList(),
                        Vmax_list_list = rawTypeData.Where(x => x.Type == filter.Type).Select(x => x.Vmax_list).OrderBy(x => x).ToList(),
                        Vmin_min_min_list = rawTypeData.Where(x => x.Type == filter.Type).Select(x => x.Vmin_min).OrderBy(x => x).ToList(),
                        Vmax_max_max_list = rawTypeData.Where(x => x.Type == filter.Type).Select(x => x.Vmax_max).OrderBy(x => x).ToList()
                    };

                    uniqueSearchFilters.Add(uniqueFilter);
                }
            }

            #region data item creation code

            // One result row per unique filter; Name and Type are both the product type.
            foreach (var item in uniqueSearchFilters)
            {
                ResultData result = null;

                // Filters with min/max data use catalogue ranges. The lowest Vmin_min and highest
                // Vmax_max fill both range pairs, followed by the lowest Vmin_list and highest
                // Vmax_list. The pipe-joined string uses InvariantCulture so decimals keep a dot
                // in any UI culture; lists {120, 360} and {500, 900} give "120|900".
                if (item.Vmin_min_min_list != null && item.Vmin_min_min_list.Count > 0)
                {
                    result = new ResultData(-1, item.Name, null, null, item.Type,
                        item.Oc_p01_o00, item.Oc_p01_o01, null, null, null,
                        item.Oc_p02_o01, item.Oc_p02_o02, item.Oc_p02_o03,
                        item.Oc_p03_o01, item.Oc_p04_o01, item.Oc_p05_o01, item.Oc_p05_o02,
                        item.Oc_p07_o01,
                        item.Oc_p12_o00, item.Oc_p12_o01, null, item.Oc_p12_o03,
                        item.Oc_p12_o04, item.Oc_p12_o05, item.Oc_p13_o01, null,
                        item.Oc_p13_o03, item.Oc_p13_o04, item.Oc_p14_o01,
                        item.Oc_p15_o01, item.Oc_p15_o02, item.Name,
                        -1, -1, -1, null, string.Empty,
                        item.Vmin_min_min_list.Min().Value, item.Vmax_max_max_list.Max().Value, item.Vmin_min_min_list.Min().Value, item.Vmax_max_max_list.Max().Value,
                        item.Vmin_list_list.Min().Value, item.Vmax_list_list.Max().Value,
                        double.NaN, double.NaN, double.NaN, double.NaN, string.Empty, string.Empty, string.Empty, string.Empty,
                        double.NaN, double.NaN, double.NaN, double.NaN, double.NaN, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        null, string.Empty, Guid.Empty, Guid.Empty, -1, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        item.Vmin_list_list.Min().Value.ToString(CultureInfo.InvariantCulture) + "|" + item.Vmax_list_list.Max().Value.ToString(CultureInfo.InvariantCulture), // Must be "min" "max" because no/nc is string!

                        string.Empty, string.Empty, string.Empty, "Unknown", string.Empty, string.Empty,

                        string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        string.Empty, string.Empty,

                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty
                            )
                    {
                        Variant_configurable = false
                    };
                }
                else
                {
                    // Filters without min/max data, which only full mode builds, take the
                    // requested range instead. With Vmin = Vmax = 360 the string is "360|360".
                    result = new ResultData(-1, item.Name, null, null, item.Type,
                        item.Oc_p01_o00, item.Oc_p01_o01, null, null, null,
                        item.Oc_p02_o01, item.Oc_p02_o02, item.Oc_p02_o03,
                        item.Oc_p03_o01, item.Oc_p04_o01, item.Oc_p05_o01, item.Oc_p05_o02,
                        item.Oc_p07_o01,
                        item.Oc_p12_o00, item.Oc_p12_o01, null, item.Oc_p12_o03,
                        item.Oc_p12_o04, item.Oc_p12_o05, item.Oc_p13_o01, null,
                        item.Oc_p13_o03, item.Oc_p13_o04, item.Oc_p14_o01,
                        item.Oc_p15_o01, item.Oc_p15_o02, item.Name,
                        -1, -1, -1, null, string.Empty, Vmin_list, Vmax_list, Vmin_list, Vmax_list,
                        Vmin, Vmax, double.NaN, double.NaN, double.NaN, double.NaN, string.Empty, string.Empty, string.Empty, string.Empty,
                        double.NaN, double.NaN, double.NaN, double.NaN, double.NaN, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        null, string.Empty, Guid.Empty, Guid.Empty, -1, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        Vmin.ToString(CultureInfo.InvariantCulture) + "|" + Vmax.ToString(CultureInfo.InvariantCulture), // Must be "min" "max" because no/nc is string!

                        string.Empty, string.Empty, string.Empty, "Unknown", string.Empty, string.Empty,

                        string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                        string.Empty, string.Empty,

                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty, string.Empty,
                            string.Empty, string.Empty, string.Empty, string.Empty
                        )
                    {
                        Variant_configurable = false
                    };
                }

                // V1.5 settings compatibility:
                if (result.VVS == "1.1")
                {
                    // The numeric VVS codes 1.1 and 1.2 are replaced by readable labels; any other
                    // value stays as it is.
                    result.VVS = "Commissioning devices";
                }
                else if (result.VVS == "1.2")
                {
                    result.VVS = "Accessories";
                }

                // Special AHU search properties are transferred in the alias string
                var serieAlias = result.SerieAlias.Split('|');
                // Four parts: part 0 is the air delivery check, and parts 2 and 3 are
                // ';'-separated lists. Part 1 is not read, and the damper aliases are left as they
                // are. Example: "a|b|c1;c2|d1;d2" gives lists [c1, c2] and [d1, d2]. The alias is
                // cleared once parsed.
                if (serieAlias.Count() == 4)
                {
                    result.Case_tightness_classification = string.Empty;
                    result.Air_delivery_check = serieAlias[0];
                    result.FilterBreankthroughList = serieAlias[2].Split(';').ToList();
                    result.FilterDiffPressureList = serieAlias[3].Split(';').ToList();

                    result.SerieAlias = string.Empty;
                }
                else if (serieAlias.Count() == 3)
                {
                    // Three parts: part 0 is the case tightness class, part 1 the air delivery
                    // check, and part 2 holds up to two damper aliases separated by ','. "p|q|r,s"
                    // gives r and s, while "p|q|r" gives r and an empty second alias.
                    result.Case_tightness_classification = serieAlias[0];
                    result.Damper_tightness_group_0_alias = serieAlias[2].Split(',')[0];
                    result.Damper_tightness_group_0_alias2 = serieAlias[2].Split(',').Length > 1 ? serieAlias[2].Split(',')[1] : string.Empty;
                    result.Air_delivery_check = serieAlias[1];
                    result.FilterBreankthroughList = new List<string>();
                    result.FilterDiffPressureList = new List<string>();

                    result.SerieAlias = string.Empty;
                }
                else
                {
                    // Any other part count clears the derived fields but keeps SerieAlias. Every
                    // row here has Variant_configurable false, so CreateOutputlist uses that alias
                    // as its name key.
                    result.Case_tightness_classification = string.Empty;
                    result.Damper_tightness_group_0_alias = string.Empty;
                    result.Damper_tightness_group_0_alias2 = string.Empty;
                    result.Air_delivery_check = string.Empty;

                    result.FilterBreankthroughList = new List<string>();
                    result.FilterDiffPressureList = new List<string>();
                }

                uniqueData.Add(result);
            }
            #endregion

            // Final filter over the remaining option groups. A null RelevantSignatures set means
            // no restriction for that group; otherwise the row's code must be listed. Groups 01,
            // 02 and 04 were already applied to the type rows above.
            uniqueData = uniqueData.Where(item =>
                (tacFilter.values0501.RelevantSignatures == null || tacFilter.values0501.RelevantSignatures.Contains(item.Oc_p05_o01))
                && (tacFilter.values0502.RelevantSignatures == null || tacFilter.values0502.RelevantSignatures.Contains(item.Oc_p05_o02))
                && (tacFilter.values0701.RelevantSignatures == null || tacFilter.values0701.RelevantSignatures.Contains(item.Oc_p07_o01))
                && (tacFilter.values1200.RelevantSignatures == null || tacFilter.values1200.RelevantSignatures.Contains(item.Oc_p12_o00))
                && (tacFilter.values1201.RelevantSignatures == null || tacFilter.values1201.RelevantSignatures.Contains(item.Oc_p12_o01))
                && (tacFilter.values1203.RelevantSignatures == null || tacFilter.values1203.RelevantSignatures.Contains(item.Oc_p12_o03))
                && (tacFilter.values1204.RelevantSignatures == null || tacFilter.values1204.RelevantSignatures.Contains(item.Oc_p12_o04))
                && (tacFilter.values1205.RelevantSignatures == null || tacFilter.values1205.RelevantSignatures.Contains(item.Oc_p12_o05))
                && (tacFilter.values1301.RelevantSignatures == null || tacFilter.values1301.RelevantSignatures.Contains(item.Oc_p13_o01))
                && (tacFilter.values1303.RelevantSignatures == null || tacFilter.values1303.RelevantSignatures.Contains(item.Oc_p13_o03))
                && (tacFilter.values1304.RelevantSignatures == null || tacFilter.values1304.RelevantSignatures.Contains(item.Oc_p13_o04))
                && (tacFilter.values1401.RelevantSignatures == null || tacFilter.values1401.RelevantSignatures.Contains(item.Oc_p14_o01))
                && (tacFilter.values1501.RelevantSignatures == null || tacFilter.values1501.RelevantSignatures.Contains(item.Oc_p15_o01))
                && (tacFilter.values1502.RelevantSignatures == null || tacFilter.values1502.RelevantSignatures.Contains(item.Oc_p15_o02))).ToList();

            // Restores the first incoming filter's Id, or an empty string, after
            // ProductSearchFilters has been rebuilt.
            tacFilter.Id = id;
            return uniqueData;
        }

        #endregion //end of Search function V2.0

        #region CreateOutputlist Method

        /// <summary>
        /// Array overload; it builds hydronic output because onlyAhuData stays false.
        /// </summary>
        public List<Tools.Interchange.IProductItembase> CreateOutputlist(ResultData[] items)
        {
            return CreateOutputlist(items.ToList());
        }

        /// <summary>
        /// Builds a catalog item and a hydronic item per row and returns the catalog list when
        /// onlyAhuData is true, otherwise the hydronic list. A row reaches the output only through
        /// the two add conditions at the end of the loop.
        /// </summary>
        public List<Tools.Interchange.IProductItembase> CreateOutputlist(List<ResultData> items, bool onlyAhuData = false)
        {

            var ahuSearchCatalog = new List<Tools.Interchange.IProductItembase>();
            var ahuSearchHydronic = new List<Tools.Interchange.IProductItembase>();

            var unitListMedia = new List<string>();
            var variantListMedia = new List<string>();
            var attachmentListRefs = new List<string>();

            foreach (var resultData in items)
            {
                var item = new ProductItembase();
                var itemHydronic = new ProductItembase_Hydronic();

                // Both variant id sets start from Id1 and become single-element hash sets on the
                // item.
                List<string> variantIds = new List<string>() { resultData.Id1.ToString() };
                List<string> variantIdsByAlias = new List<string>() { resultData.Id1.ToString() };

                // The catalog item and the hydronic item share Id2 as their product id.
                item.Id = resultData.Id2.ToString();
                itemHydronic.ProductId = resultData.Id2.ToString();

                item.Type = resultData.Type;

                // AHU-mode texts. DetailDescription1 is overwritten below when a translation
                // service is available.
                if (onlyAhuData)
                {
                    item.StandardDescription = resultData.Oc_text;

                    item.DetailDescription1 = resultData.Oc2_text ?? resultData.Oc_text;
                    item.MarketName = resultData.Variant_configurable ? resultData.Oc_text : resultData.SerieAlias;
                }

                // Pipe selection:
                itemHydronic.QminCent = (resultData.Vmin * 1000) / (60 * 997);
                // QmaxCent uses the same scaling as QminCent: multiply by 1000, then divide by 60
                // × 997 = 59820. Vmin 598.2 gives QminCent = 598200 / 59820 = 10.
                itemHydronic.QmaxCent = (resultData.Vmax * 1000) / (60 * 997);

                // The hydronic item is new, so Kvs becomes an empty float value set unless the
                // object already holds values.
                itemHydronic.Kvs = itemHydronic.Kvs.HasValues ? itemHydronic.Kvs : Message.Values.Empty<float>();

                itemHydronic.Vmin = resultData.Vmin;
                itemHydronic.Vmax = resultData.Vmax;
                item.Controlspan = 0;

                item.Acoustic_Vmin_Min = resultData.Vmin_min;   // requiered for Ranges in AcousticValues
                item.Acoustic_Vmax_Max = resultData.Vmax_max;   // see, AcousticValuesRepository

                item.Acoustic_Vmin = resultData.Vmin_list;
                item.Acoustic_Vmax = resultData.Vmax_list;

                item.Size = resultData.Size;

                item.Construction = resultData.Construction;

                item.Pair = resultData.Room_att;

                // Resolved per row. When it is null, the translated texts and the first image
                // block are skipped, but the pictures are set again right after that block.
                var translationService = DependencyResolver.Instance.GetService(typeof(ITranslatingService)) as ITranslatingService;

                itemHydronic.Pmax = resultData.Pmax;
                itemHydronic.DpminCent = resultData.Dp_min;
                itemHydronic.KvsCent = resultData.Kvs;
                itemHydronic.KvsHermetic = resultData.Kvs_true;
                item.Lk1 = resultData.Luftschall;
                item.Room_Lp = resultData.Room_Lp;
                item.Dp_st = resultData.Dp_st;
                item.Dp_st_Min = resultData.Dp_st_min;

                // Non-positive loads become NaN.
                itemHydronic.HglCent = resultData.Hgl_load > 0 ? resultData.Hgl_load : float.NaN;

                item.Speed = resultData.Speed;                                       // To Layout.Unit.Speed, used in calculation, see LayoutDefinitionViewModel/SpeedCorrection

                item.Air_delivery_check = resultData.Air_delivery_check;
                item.Case_tightness_classification = resultData.Case_tightness_classification;
                item.Damper_tightness_group_0_alias = resultData.Damper_tightness_group_0_alias;
                item.Damper_tightness_group_0_alias2 = resultData.Damper_tightness_group_0_alias2;
                item.FilterBreankthroughList = null;
                item.Own_weight = 0;

                item.From_Medium = null;
                item.From_Actuator = null;
                item.From_Analogue = null;
                item.From_Digital = null;
                item.VariantGuid = variantIds.ToHashSet();
                item.VariantGuidByAlias = variantIdsByAlias.ToHashSet();
                // DistinctId and RandomId are new for every item, so no two items share them even
                // when built from the same row.
                item.DistinctId = Guid.NewGuid();
                item.RandomId = Guid.NewGuid().ToString();
                // The silencer group id is used only when a silencer id is set; otherwise
                // Guid.Empty.
                item.SilencerProductGuid = !resultData.Silencer_id.Equals(Guid.Empty) ? resultData.Silencer_group_id : Guid.Empty;
                item.SilencerProductSeriesId = resultData.Silencer_serie_id;
                item.VvsDescriptionPart1 = resultData.qvRangeGroup;

                if (translationService != null)
                {
                    // The type test holds only when the first row's runtime type is exactly
                    // ResultData, not a subclass. Configurable rows then use Oc_text and others
                    // SerieAlias, translated into the current culture. NameTextKey stores the same
                    // key untranslated.
                    item.DetailDescription1 = items.FirstOrDefault()?.GetType().Name == "ResultData"
                    ? (resultData.Variant_configurable
                        ? translationService.TranslateMultilingualText(resultData.Oc_text, CultureInfo.CurrentCulture)
                        : translationService.TranslateMultilingualText(resultData.SerieAlias, CultureInfo.CurrentCulture))
                    : translationService.TranslateMultilingualText(resultData.Oc_text, CultureInfo.CurrentCulture);

                    item.NameTextKey = items.FirstOrDefault()?.GetType().Name == "ResultData"
                        ? (resultData.Variant_configurable ? resultData.Oc_text : resultData.SerieAlias)
                        : resultData.Oc_text;

                    // A non-empty second-variant text is translated and given a " | " suffix;
                    // otherwise the field is null.
                    item.DetailDescription3 = resultData.Oc2_text != null && resultData.Oc2_text != string.Empty
                        ? translationService.TranslateMultilingualText(resultData.Oc2_text, CultureInfo.CurrentCulture) + " | " // Catalog - 2nd selected variant info
                        : null;

                    item.UnitPicture = GetUnitImage(resultData.Unit_image);
                    itemHydronic.Symbol = item.UnitPicture;

                    // The literal "nan" counts as no image, so the placeholder path is used.
                    if (resultData.Variant_image == "nan")
                    {
                        resultData.Variant_image = string.Empty;
                    }

                    item.VariantPicture = GetVariantImage2(resultData.Variant_image);
                    item.DetailDescriptionSortByOc = resultData.Variant_oc_text1;
                }
                itemHydronic.AttachmentTextCent = resultData.Attachment;

                // Repeated outside the translation block so rows get pictures even without a
                // translation service.
                item.UnitPicture = GetUnitImage(resultData.Unit_image);
                itemHydronic.Symbol = item.UnitPicture;

                if (resultData.Variant_image == "nan")
                {
                    resultData.Variant_image = string.Empty;
                }

                item.VariantPicture = GetVariantImage2(resultData.Variant_image);
                item.AttachmentImageName = GetAttachmentImage(resultData.Attachment_image);
                item.DetailDescriptionSortByOc = resultData.Variant_oc_text1;

                // Distinct picture paths and attachment names are collected only outside AHU mode.
                if (!onlyAhuData && !unitListMedia.Contains(item.UnitPicture))
                {
                    unitListMedia.Add(item.UnitPicture);
                }

                if (!onlyAhuData && !variantListMedia.Contains(item.VariantPicture))
                {
                    variantListMedia.Add(item.VariantPicture);
                }

                if (!onlyAhuData && !attachmentListRefs.Contains(item.AttachmentImageName))
                {
                    attachmentListRefs.Add(item.AttachmentImageName);
                }

                // Equivalent to: DetailListSerie is set, and either the catalog does not contain
                // item or no catalog entry has DetailDescription1 equal to DetailListName. The
                // entry added is a new object carrying only the detail list fields, the market
                // name and a fresh DistinctId, not the item built above.
                if ((!string.IsNullOrEmpty(resultData.DetailListSerie) && !ahuSearchCatalog.Contains(item)) || (!string.IsNullOrEmpty(resultData.DetailListSerie) && !ahuSearchCatalog.Any(x => x.DetailDescription1.Equals(resultData.DetailListName))))
                {
                    item = new ProductItembase();

                    item.DistinctId = Guid.NewGuid();
                    item.DetailDescription1 = resultData.DetailListName;
                    item.DetailDescription2 = resultData.DetailListSerie;
                    item.DetailDescription3 = resultData.DetailListType.ToString();
                    item.DetailDescriptionSortByOc = resultData.DetailListRawData;
                    item.MarketName = resultData.Market;                      // Needed for size calculation (WizardController.Sizing)

                    ahuSearchCatalog.Add(item);
                }

                // A hydronic entry needs a TypeObject plus one of two things. Either the first
                // listing line is non-empty and itemHydronic is not yet listed, or DetailListSerie
                // is set and no entry is named DetailListName yet.
                if (resultData.TypeObject != null && ((resultData.TypeObject != null && !string.IsNullOrEmpty(resultData.TypeObject.ValuesHydronic.Listing_View_Line1List.FirstOrDefault())
                    && !ahuSearchHydronic.Contains(itemHydronic)) || (!string.IsNullOrEmpty(resultData.DetailListSerie)
                    && !ahuSearchHydronic.Any(x => x.DetailDescription1.Equals(resultData.DetailListName)))))
                {
                    itemHydronic.DistinctId = Guid.NewGuid();
                    // ToList makes a new list, so appending the Vmin/Vmax line leaves the
                    // TypeObject's own list unchanged. The other listing values are assigned as
                    // they are.
                    itemHydronic.Listing_View_Line1List = resultData.TypeObject.ValuesHydronic.Listing_View_Line1List.ToList();
                    itemHydronic.Listing_View_Line1List.Add(resultData.TypeObject.ValuesHydronic.GetVmin_Vmax);
                    itemHydronic.Listing_View_Line2List = resultData.TypeObject.ValuesHydronic.Listing_View_Line2List;

                    itemHydronic.Listing_Draw_Lower_LeftList = resultData.TypeObject.ValuesHydronic.Listing_Draw_Lower_LeftList;
                    itemHydronic.Listing_Draw_Upper_RightList = resultData.TypeObject.ValuesHydronic.Listing_Draw_Upper_RightList;

                    itemHydronic.DetailDescription1 = resultData.DetailListName;
                    itemHydronic.DetailDescription2 = resultData.DetailListSerie;
                    itemHydronic.DetailDescription3 = resultData.DetailListType.ToString();

                    ahuSearchHydronic.Add(itemHydronic);
                }
            }

            return onlyAhuData ? ahuSearchCatalog : ahuSearchHydronic;
        }
        #endregion

        /// <summary>
        /// Prefixes the unit image folder, and an empty name gives the NoUnit placeholder. A null
        /// name is not equal to string.Empty and interpolates as empty, giving the bare folder
        /// path.
        /// </summary>
        public string GetUnitImage(string image)
        {
            string unitImagePath;

            if (image != string.Empty)
            {
                unitImagePath = $@"Accessible-UnitImages/{image}";
            }
            else
            {
                unitImagePath = $@"Accessible-UnitImages/NoUnit.jpg";
            }

            return unitImagePath;
        }

        /// <summary>
        /// Same rule as GetUnitImage for variant images, with NoVariant.jpg as the placeholder;
        /// CreateOutputlist maps "nan" to empty before calling it.
        /// </summary>
        public string GetVariantImage2(string image)
        {
            string variantImagePath;

            if (image != string.Empty)
            {
                variantImagePath = $@"Accessible-VariantImages/{image}";
            }
            else
            {
                variantImagePath = $@"Accessible-VariantImages/NoVariant.jpg";
            }

            return variantImagePath;
        }

        /// <summary>
        /// Same rule for attachment images, with NoAttachment.jpg as the placeholder.
        /// </summary>
        public string GetAttachmentImage(string image)
        {
            string attachmentImagePath;

            if (image != string.Empty)
            {
                attachmentImagePath = $@"Accessible-AttachmentImages/{image}";
            }
            else
            {
                attachmentImagePath = $@"Accessible-AttachmentImages/NoAttachment.jpg";
            }

            return attachmentImagePath;
        }

        #region GetHElementLength

        /// <summary>
        /// Length factor from Bh: 592 gives 0.65 and 892 gives 0.9, in place of the general
        /// formula's 0.892 and 1.192. Other widths use (Bh + 300) / 1000, so 1192 gives 1.492.
        /// Search calls this only after checking that Bh has a value and is positive.
        /// </summary>
        public void GetHElementLength(TacFilterSet tacFilter, out double length)
        {
            switch (tacFilter.Bh)
            {
                case 592:
                    length = 0.65;
                    break;

                case 592 + 300:
                    length = 0.9;
                    break;

                default:
                    length = ((double)tacFilter.Bh + 300) / 1000;
                    break;
            }
        }
        #endregion
    }
}
