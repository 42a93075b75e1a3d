/*
 * Builds the wizard's result list of type, silencer, unit-variant and control-component
 * combinations that match the current order code, and returns it as a DataTable.
 * CalculateEachSerie reads filter signatures from PartOptionVariance and numeric Vmin/Vmax ranges
 * from the order code. It matches Search_1 type rows for each suitable series, adds silencer
 * variant rows, then joins Search_2 unit variants and Search_3 control components, dropping rows
 * whose option values are not relevant. Each surviving row becomes a SearchData in
 * typesResultList, which is sorted into the returned table. The method fills the shared fields
 * typesResultList, _search1Data2calculate and resultTempSaved, and only then starts
 * DoAsynchronousAcousticCalculation.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Tools.Database.Extensions;
using System.Diagnostics;
using CYSADEX.Converter.Value.Extensions;
using CYSADEX.ProductWizard.Extensions;
using CYSADEX.ProductWizard.Models;
using CYSADEX.Converter.Unit;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Helper;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.SerializableNode;
using CYSADEX.Data;
using CYSADEX.Data.Extensions;
using CYSADEX.Data.Infrastructure.Procedures;
using CYSADEX.Data.Models;
using CommonServiceLocator;
using CYSADEX.Business.Product.Calculation;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        #region full data

        #region types result list
        /// <summary>
        /// Runs the full search for the current wizard order code. It returns one table row for
        /// each surviving combination of type match and unit variant, joined with a control
        /// component where one exists. Each call replaces typesResultList and sets resultTempSaved
        /// and _search1Data2calculate.
        /// </summary>
        public DataTable CalculateEachSerie()
        {
            // The order code is stored on Helper before any lookup. It is also kept in a local of
            // the same name, which hides the property for the rest of the method.
            var WizardOrderCode = Helper.CurrentWizardOrderCode = this.WizardOrderCode;
            // A fresh list is created on every call, so rows from an earlier run are dropped; it
            // is filled only in the SearchData loop near the end.
            typesResultList = new List<SearchData>();

            // Holds the raw type matches for each suitable series under the primary range and,
            // when it differs, the alternative range. The variant rows built later are unioned
            // with this list.
            List<ProductWizardSearch_1_Types_with_silencersAndControlUnit> search1AllUniqueTypesAndSilenceCombinations =
                new List<ProductWizardSearch_1_Types_with_silencersAndControlUnit>();

            #region search/calculation criteria init

            // Resolved through the service locator; it translates the control component texts
            // (Medium, Actuator, Analogue, Digital) written into each SearchData row.
            var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // Each local holds the PartOptionVariance entry for one part and order, named part
            // then order with two digits each: values1203 is part 12, order 3, and values0100 is
            // part 1, order 0. Their RelevantSignatures lists drive every IsRelevant filter below.
            var values0100 = PartOptionVariance.Find(t => t.Order == 0 && t.Part == 1);
            var values0101 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 1);
            var values0102 = PartOptionVariance.Find(t => t.Order == 2 && t.Part == 1);
            var values0103 = PartOptionVariance.Find(t => t.Order == 3 && t.Part == 1);
            var values0104 = PartOptionVariance.Find(t => t.Order == 4 && t.Part == 1);
            var values0201 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 2);
            var values0202 = PartOptionVariance.Find(t => t.Order == 2 && t.Part == 2);
            var values0203 = PartOptionVariance.Find(t => t.Order == 3 && t.Part == 2);
            var values0301 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 3);
            var values0401 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 4);
            var values0501 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 5);
            var values0502 = PartOptionVariance.Find(t => t.Order == 2 && t.Part == 5);
            var values0701 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 7);
            var values1200 = PartOptionVariance.Find(t => t.Order == 0 && t.Part == 12);
            var values1201 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 12);
            var values1203 = PartOptionVariance.Find(t => t.Order == 3 && t.Part == 12);
            var values1204 = PartOptionVariance.Find(t => t.Order == 4 && t.Part == 12);
            var values1205 = PartOptionVariance.Find(t => t.Order == 5 && t.Part == 12);
            var values1301 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 13);
            var values1302 = PartOptionVariance.Find(t => t.Order == 2 && t.Part == 13);
            var values1303 = PartOptionVariance.Find(t => t.Order == 3 && t.Part == 13);
            var values1304 = PartOptionVariance.Find(t => t.Order == 4 && t.Part == 13);
            var values1401 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 14);
            var values1501 = PartOptionVariance.Find(t => t.Order == 1 && t.Part == 15);
            var values1502 = PartOptionVariance.Find(t => t.Order == 2 && t.Part == 15);

            // After this, these three lists are never null. Because IsRelevant treats an empty
            // list like null, the part 2 and part 4 filters below still let every value through
            // when no signature was set.
            if (values0202.RelevantSignatures == null)
            {
                values0202.RelevantSignatures = new List<string>();
            }
            if (values0203.RelevantSignatures == null)
            {
                values0203.RelevantSignatures = new List<string>();
            }
            if (values0401.RelevantSignatures == null)
            {
                values0401.RelevantSignatures = new List<string>();
            }

            // A value passes when its entry has no restriction, meaning a null or empty list, or
            // when the list contains it. Example: with signatures "A" and "B", "A" passes and "C"
            // fails; with an empty list any value passes, including "nope".
            bool IsRelevant(SearchOCStructure values, string signature) =>
                values.RelevantSignatures == null || !values.RelevantSignatures.Any() ||
                values.RelevantSignatures.Contains(signature);

            // Each value is the current signature of an option, read as a string and parsed with
            // double.Parse. That call throws for text that is not a number or for null, and it
            // reads the decimal separator of the current culture. Part 601 options 11/12 give the
            // requested range, 16/17 the alternative range, and 21 to 24 the list values copied
            // onto rows; part 30 option 25 gives the room value.
            var Vmin = double.Parse(WizardOrderCode.GetPart("601").GetOption("11").CurrentSignature.GetValue<string>());
            var Vmax = double.Parse(WizardOrderCode.GetPart("601").GetOption("12").CurrentSignature.GetValue<string>());
            var Vmin_alter = double.Parse(WizardOrderCode.GetPart("601").GetOption("16").CurrentSignature.GetValue<string>());
            var Vmax_alter = double.Parse(WizardOrderCode.GetPart("601").GetOption("17").CurrentSignature.GetValue<string>());
            var roomLp = double.Parse(WizardOrderCode.GetPart("30").GetOption("25").CurrentSignature.GetValue<string>());
            var vmin_list = double.Parse(WizardOrderCode.GetPart("601").GetOption("21").CurrentSignature.GetValue<string>());
            var vmax_list = double.Parse(WizardOrderCode.GetPart("601").GetOption("22").CurrentSignature.GetValue<string>());
            var vmin_list_alter = double.Parse(WizardOrderCode.GetPart("601").GetOption("23").CurrentSignature.GetValue<string>());
            var vmax_list_alter = double.Parse(WizardOrderCode.GetPart("601").GetOption("24").CurrentSignature.GetValue<string>());


            // The criteria are only logged. Each block prints one line per relevant signature,
            // skips entries whose list is null, and uses the same part/option numbering as the
            // locals.
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");
            Log.Debug(" Start calculation ");
            Log.Debug(" search/calculation criteria:");

            Log.Debug(" ---------- ");
            if (values0100.RelevantSignatures != null)
            {
                foreach (var item in values0100.RelevantSignatures)
                    Log.Debug($"        p01_o00 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0101.RelevantSignatures != null)
            {
                foreach (var item in values0101.RelevantSignatures)
                    Log.Debug($"        p01_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0102.RelevantSignatures != null)
            {
                foreach (var item in values0102.RelevantSignatures)
                    Log.Debug($"        p01_o02 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0103.RelevantSignatures != null)
            {
                foreach (var item in values0103.RelevantSignatures)
                    Log.Debug($"        p01_o03 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0104.RelevantSignatures != null)
            {
                foreach (var item in values0104.RelevantSignatures)
                    Log.Debug($"        p01_o04 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0201.RelevantSignatures != null)
            {
                foreach (var item in values0201.RelevantSignatures)
                    Log.Debug($"        p02_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0202.RelevantSignatures != null)
            {
                foreach (var item in values0202.RelevantSignatures)
                    Log.Debug($"        p02_o02 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0203.RelevantSignatures != null)
            {
                foreach (var item in values0203.RelevantSignatures)
                    Log.Debug($"        p02_o03 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0301.RelevantSignatures != null)
            {
                foreach (var item in values0301.RelevantSignatures)
                    Log.Debug($"        p03_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0401.RelevantSignatures != null)
            {
                foreach (var item in values0401.RelevantSignatures)
                    Log.Debug($"        p04_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0501.RelevantSignatures != null)
            {
                foreach (var item in values0501.RelevantSignatures)
                    Log.Debug($"        p05_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0502.RelevantSignatures != null)
            {
                foreach (var item in values0502.RelevantSignatures)
                    Log.Debug($"        p05_o02 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values0701.RelevantSignatures != null)
            {
                foreach (var item in values0701.RelevantSignatures)
                    Log.Debug($"        p07_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1200.RelevantSignatures != null)
            {
                foreach (var item in values1200.RelevantSignatures)
                    Log.Debug($"        p12_o00 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1201.RelevantSignatures != null)
            {
                foreach (var item in values1201.RelevantSignatures)
                    Log.Debug($"        p12_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1203.RelevantSignatures != null)
            {
                foreach (var item in values1203.RelevantSignatures)
                    Log.Debug($"        p12_o03 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1204.RelevantSignatures != null)
            {
                foreach (var item in values1204.RelevantSignatures)
                    Log.Debug($"        p12_o04 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1205.RelevantSignatures != null)
            {
                foreach (var item in values1205.RelevantSignatures)
                    Log.Debug($"        p12_o05 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1301.RelevantSignatures != null)
            {
                foreach (var item in values1301.RelevantSignatures)
                    Log.Debug($"        p13_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1302.RelevantSignatures != null)
            {
                foreach (var item in values1302.RelevantSignatures)
                    Log.Debug($"        p13_o02 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1303.RelevantSignatures != null)
            {
                foreach (var item in values1303.RelevantSignatures)
                    Log.Debug($"        p13_o03 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1304.RelevantSignatures != null)
            {
                foreach (var item in values1304.RelevantSignatures)
                    Log.Debug($"        p13_o04 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1401.RelevantSignatures != null)
            {
                foreach (var item in values1401.RelevantSignatures)
                    Log.Debug($"        p14_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1501.RelevantSignatures != null)
            {
                foreach (var item in values1501.RelevantSignatures)
                    Log.Debug($"        p15_o01 = '{item}'");
            }

            Log.Debug(" ---------- ");
            if (values1502.RelevantSignatures != null)
            {
                foreach (var item in values1502.RelevantSignatures)
                    Log.Debug($"        p15_o02 = '{item}'");
            }

            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // SuitableSeriesList decides which series are searched at all; a series absent from it
            // contributes no rows to any later step.
            Log.Debug(" ---------- SuitableSeriesList ----------");
            foreach (var serie in SuitableSeriesList)
                Log.Debug($"         => '{serie}'");

            #endregion


            Log.Debug(" ---------------------------------------------------------------------------------------------- ");


            #region typesData

            // A single counter is shared by both match loops and by the silencer variant join
            // below. Every row built before the union therefore gets a distinct Id: three primary
            // matches take 1 to 3, and the next match takes 4.
            var Id = 1;

            foreach (var serie in this.SuitableSeriesList)
            {
                // Keeps only rows of this series whose Vmins..Vmaxs span contains the requested
                // range. Example: Vmin 100 and Vmax 500 keep a row with Vmins 80 and Vmaxs 600,
                // but drop one with Vmins 120. ToList materialises the matches before the loop
                // body runs.
                foreach (var item in ProductWizardData.Search_1_TypesData
                    .Where(x => x.SilencerSeriesShortName == serie && x.Vmins <= Vmin && x.Vmaxs >= Vmax).ToList())
                {
                    // Each match is wrapped with the requested range in Vmin/Vmax, and the row's
                    // own Vmin and Vmax are copied into Vmin_min/Vmax_max. The variant join
                    // filters on these two pairs, not on Vmins/Vmaxs. V_alternative "no" marks
                    // rows found with the primary range.
                    var temp = new ProductWizardSearch_1_Types_with_silencersAndControlUnit(item)
                    {
                        Id = Id++,
                        V_alternative = "no",
                        VVS = "yes",
                        Vmin = Vmin,
                        Vmax = Vmax,
                        Vmin_min = item.Vmin,
                        Vmax_max = item.Vmax,
                        Vmin_list = vmin_list,
                        Vmax_list = vmax_list,
                        Room_Lp = roomLp
                    };
                    search1AllUniqueTypesAndSilenceCombinations.Add(temp);
                }

                // Alternative rows are searched only when at least one alternative bound differs
                // from the primary one, compared as exact doubles. These rows carry V_alternative
                // "yes" and the alternative list values, and they take further Ids from the same
                // counter.
                if (Vmin_alter != Vmin || Vmax_alter != Vmax)
                {
                    foreach (var item in ProductWizardData.Search_1_TypesData.Where(x =>
                        x.SilencerSeriesShortName == serie && x.Vmins <= Vmin_alter && x.Vmaxs >= Vmax_alter).ToList())
                    {
                        var temp = new ProductWizardSearch_1_Types_with_silencersAndControlUnit(item)
                        {
                            Id = Id++,
                            V_alternative = "yes",
                            VVS = "yes",
                            Vmin = Vmin_alter,
                            Vmax = Vmax_alter,
                            Vmin_min = item.Vmin,
                            Vmax_max = item.Vmax,
                            Vmin_list = vmin_list_alter,
                            Vmax_list = vmax_list_alter,
                            Room_Lp = roomLp
                        };
                        search1AllUniqueTypesAndSilenceCombinations.Add(temp);
                    }
                }
            }

            #endregion

            Log.Debug(" ---------- typesResultList ----------");
            foreach (var item in typesResultList)
                Log.Debug($"         => '{item.Type}'");

            #region search1Data with more combine silencers

            Log.Debug(" ---------------------------------------------------------------------------------------------- ");
            // Silencer variant rows that the join below pairs with each type match.
            var silencerVariants = ProductWizardData.SilencerVariantsData;

            search1AllUniqueTypesAndSilenceCombinations.ToTable(); // convert to table for debugging

            // Pairs each match with every silencer variant that has the same Oc_p01_o00,
            // Oc_p01_o01 and Oc_p02_o01. The group join followed by a from over the group acts as
            // an inner join, so a match with no variant yields no row and one with three variants
            // yields three. The trailing Where keeps a pair only if the requested range lies
            // inside Vmin_min..Vmax_max: with Vmin_min 50 and Vmax_max 400, a request of 100 to
            // 500 is dropped.
            var search1DataSearch1TypesData_silencerVariants =
                (from search_1_TypesData1 in search1AllUniqueTypesAndSilenceCombinations
                 join var_lVariant in silencerVariants
                     on new { search_1_TypesData1.Oc_p01_o00, search_1_TypesData1.Oc_p01_o01, search_1_TypesData1.Oc_p02_o01 }
                     equals new { var_lVariant.Oc_p01_o00, var_lVariant.Oc_p01_o01, var_lVariant.Oc_p02_o01 }
                     into variants
                 from var_lVariant_search_1_TypesData1 in variants
                 select new
                 {
                     // Id++ runs while ToList enumerates the query, so these Ids continue after
                     // the last match Id and follow join order. The projection runs before the
                     // Where, so pairs removed there have already used up their numbers, leaving
                     // gaps.
                     Id = Id++,
                     search_1_TypesData1.Type,
                     var_lVariant_search_1_TypesData1.Oc_p01_o00,
                     var_lVariant_search_1_TypesData1.Oc_p01_o01,
                     var_lVariant_search_1_TypesData1.Oc_p02_o01,
                     var_lVariant_search_1_TypesData1.Oc_p02_o02,
                     var_lVariant_search_1_TypesData1.Oc_p02_o03,
                     var_lVariant_search_1_TypesData1.Oc_p04_o01,
                     V_alternative = search_1_TypesData1.V_alternative,
                     search_1_TypesData1.VVS,
                     search_1_TypesData1.Vmin,
                     search_1_TypesData1.Vmax,
                     search_1_TypesData1.Vmin_min,
                     search_1_TypesData1.Vmax_max,
                     search_1_TypesData1.Vmin_list,
                     search_1_TypesData1.Vmax_list,
                     search_1_TypesData1.Room_Lp,
                     var_lVariant_search_1_TypesData1.Silencer_category,
                     var_lVariant_search_1_TypesData1.Market,
                     var_lVariant_search_1_TypesData1.Silencer_group_id,
                     var_lVariant_search_1_TypesData1.Silencer_id,
                     var_lVariant_search_1_TypesData1.Silencer_serie_id,
                     Oc2_text = var_lVariant_search_1_TypesData1.Oc_text,
                     Unit_image2 = var_lVariant_search_1_TypesData1.Unit_image,
                     Type2 = var_lVariant_search_1_TypesData1.Type,
                     Oc2_p01_o01 = var_lVariant_search_1_TypesData1.Oc_p01_o01,
                     Oc2_p02_o01 = var_lVariant_search_1_TypesData1.Oc_p02_o01,
                     Oc2_p02_o03 = var_lVariant_search_1_TypesData1.Oc_p02_o03,
                     Oc2_p02_o04 = var_lVariant_search_1_TypesData1.Oc_p02_o04,
                     Oc2_p03_o01 = var_lVariant_search_1_TypesData1.Oc_p03_o01,
                     Oc2_p04_o01 = var_lVariant_search_1_TypesData1.Oc_p04_o01
                 })
                .Where(args => args.Vmin >= args.Vmin_min && args.Vmax <= args.Vmax_max)
                .ToList();

            search1DataSearch1TypesData_silencerVariants.ToTable(); // convert to table for debugging

            // Turns each anonymous pair back into the match model so it can be unioned with the
            // plain matches. Only the listed properties are set. Others, such as Construction,
            // Size, VDI6022, Upstream and QvRangeGroup, keep whatever the constructor gives when
            // called with null, and these are read again in the unit variant join.
            var search1DataFromSearch1TypesData_SilencerVariantsData =
                search1DataSearch1TypesData_silencerVariants.Select(x =>
                    new ProductWizardSearch_1_Types_with_silencersAndControlUnit(null)
                    {
                        Id = x.Id,
                        Type = x.Type,
                        Oc_p01_o00 = x.Oc_p01_o00,
                        Oc_p01_o01 = x.Oc_p01_o01,
                        Oc_p02_o01 = x.Oc_p02_o01,
                        Oc_p02_o02 = x.Oc_p02_o02,
                        Oc_p02_o03 = x.Oc_p02_o03,
                        Oc_p04_o01 = x.Oc_p04_o01,
                        V_alternative = x.V_alternative,
                        VVS = x.VVS,
                        Vmin = x.Vmin,
                        Vmax = x.Vmax,
                        Vmin_min = x.Vmin_min,
                        Vmax_max = x.Vmax_max,
                        Vmin_list = x.Vmin_list,
                        Vmax_list = x.Vmax_list,
                        Room_Lp = x.Room_Lp,
                        Silencer_category = x.Silencer_category,
                        Market = x.Market,
                        Silencer_group_id = x.Silencer_group_id,
                        Silencer_id = x.Silencer_id,
                        Silencer_serie_id = x.Silencer_serie_id,
                        Oc2_text = x.Oc2_text,
                        Unit_image2 = x.Unit_image2,
                        Type2 = x.Type2,
                        Oc2_p01_o01 = x.Oc2_p01_o01,
                        Oc2_p02_o01 = x.Oc2_p02_o01,
                        Oc2_p02_o03 = x.Oc2_p02_o03,
                        Oc2_p02_o04 = x.Oc2_p02_o04,
                        Oc2_p03_o01 = x.Oc2_p03_o01,
                        Oc2_p04_o01 = x.Oc2_p04_o01
                    }).ToList();

            // Identity projection of the plain matches, which form the first part of the union.
            var search1DataHavingSilencer = search1AllUniqueTypesAndSilenceCombinations
                .Select(x => x);

            // Union yields the plain matches first, then the variant rows, skipping any element
            // equal to one already yielded under the model's equality. This order matters because
            // First in the grouping below keeps the earliest row of each group.
            var combinedSearch1TypesData_SilencerVariantsData = search1DataHavingSilencer
                .Union(search1DataFromSearch1TypesData_SilencerVariantsData.Select(x => x))
                .ToList();

            #endregion

            // The union is turned into a table here only to be written to the log, after a header
            // line naming its columns.
            var all = combinedSearch1TypesData_SilencerVariantsData.ToTable();
            Log.Debug(" ---------- unionSearch1TypesData_SilencerVariantsDataTab ----------");
            Log.Debug(
                " ID| Type| p01_o00| p01_o01| p02_o01| p02_o02| p02_o03| p04_o01| Valt| VVs| Vmin| Vmax| VminMin| VmaxMax| Vminlist| Vmaxlist| RoomLp| AirChk|  CaseChk|  RoomChk| Silr_caty| Market| Silr_grID| Silr_ID| Silr_SerieID| OC2_text| UnitImg| Type2| Oc2_p01_o01| Oc2_p02_o01| Oc2_p02_o02| Oc2_p02_o03| Oc2_p02_o04| Oc2_p03_o01| Oc2_p04_o01|");
            ShowUnionSearch1TypesDataTable(all);

            #region allUnique with sorting

            // Keeps one row per distinct key of Type, the part 1, 2 and 4 options, Vmin, Vmax,
            // V_alternative, Silencer_category, Market, Oc2_text and Type2; First takes the
            // earliest row in union order. Each chained OrderBy re-sorts the whole sequence, and
            // LINQ sorting is stable, so the last key wins. Rows end up ordered by Type2, then
            // Oc2_text, Market, Silencer_category, V_alternative, Oc_p04_o01, Vmin, Oc_p02_o03,
            // Oc_p02_o02, Oc_p02_o01, Oc_p01_o01, Oc_p01_o00 and Type.
            var allUnique = combinedSearch1TypesData_SilencerVariantsData
                .GroupBy(x => new
                {
                    x.Type,
                    x.Oc_p01_o00,
                    x.Oc_p01_o01,
                    x.Oc_p02_o01,
                    x.Oc_p02_o02,
                    x.Oc_p02_o03,
                    x.Vmin,
                    x.Vmax,
                    x.Oc_p04_o01,
                    x.V_alternative,
                    x.Silencer_category,
                    x.Market,
                    x.Oc2_text,
                    x.Type2
                })
                .Select(x => x.First())
                .OrderBy(x => x.Type)
                .OrderBy(x => x.Oc_p01_o00)
                .OrderBy(x => x.Oc_p01_o01)
                .OrderBy(x => x.Oc_p02_o01)
                .OrderBy(x => x.Oc_p02_o02)
                .OrderBy(x => x.Oc_p02_o03)
                .OrderBy(x => x.Vmin)
                .OrderBy(x => x.Oc_p04_o01)
                .OrderBy(x => x.V_alternative)
                .OrderBy(x => x.Silencer_category)
                .OrderBy(x => x.Market)
                .OrderBy(x => x.Oc2_text)
                .OrderBy(x => x.Type2)
                .ToList();

            allUnique.ToTable();

            #endregion

            // The result of PrepareSearch1Data on the deduplicated, sorted rows is kept in
            // _search1Data2calculate. It is assigned before DoAsynchronousAcousticCalculation
            // starts at the end of the method.
            _search1Data2calculate = PrepareSearch1Data(allUnique);

            // Logs each deduplicated row with its key option values and its requested range.
            Log.Debug(" ---------- allUnique items to calculate ----------");
            foreach (var item in allUnique)
                Log.Debug(
                    $"         => '{item.Type}'/ '{item.Oc_p01_o00}' / '{item.Oc_p01_o01}' / '{item.Oc_p02_o01}' / '{item.Oc_p02_o02}' / '{item.Oc_p02_o03}' / '{item.Oc_p04_o01}' / '{item.Vmin}'/ '{item.Vmax}'");
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // Logs the deduplicated rows in the same layout used for the union above.
            ShowUnionSearch1TypesDataTable(allUnique.ToTable()); // convert to table for debugging

            #region unitVariantsTemp

            // Search_2 rows are the unit variants; the join below copies their values for parts 5,
            // 7, 12, 13, 14 and 15 onto each match.
            var search2 = ProductWizardData.Search_2_UnitVariantsData;

            var groupIDDataList = new List<GroupIDData>();

            typesResultList.ToTable();

            // Joins every row of the union, not the deduplicated allUnique list, with each unit
            // variant sharing Type, Oc_p01_o00, Oc_p01_o01, Oc_p02_o01, Oc_p02_o02, Oc_p02_o03 and
            // Oc_p04_o01; as before, this is an inner join. Text fields that are exactly "" become
            // "nope", while null stays null. The Where then drops a row if any of its part 5, 7,
            // 12, 13 or 15 values fails IsRelevant; Oc_p12_o02 and Oc_p14_o01 are not tested here.
            var unitVariantsTemp =
                (from p in combinedSearch1TypesData_SilencerVariantsData
                 join variant in search2
                     on new { p.Type, p.Oc_p01_o00, p.Oc_p01_o01, p.Oc_p02_o01, p.Oc_p02_o02, p.Oc_p02_o03, p.Oc_p04_o01 }
                     equals new { variant.Type, variant.Oc_p01_o00, variant.Oc_p01_o01, variant.Oc_p02_o01, variant.Oc_p02_o02, variant.Oc_p02_o03, variant.Oc_p04_o01 }
                     into variants
                 from q in variants
                 select new
                 {
                     // The part 1 to 3 slots are not all copied one to one. Oc_p01_o02, Oc_p01_o03
                     // and Oc_p01_o04 take the variant's Oc_p07_o01, Oc_p12_o00 and Oc_p12_o01.
                     // Oc_p02_o02 takes the match's Oc_p02_o03, Oc_p02_o03 takes its Oc2_p02_o04,
                     // and Oc_p03_o01 takes Oc2_p03_o01. The later part 1 and 2 filters test these
                     // remapped values. The check flags and the Lw/Lp values all come from
                     // calculationHelper, which is given an empty string and the match's Vmin_min
                     // and Vmax_max.
                     Type = p.Type,
                     Oc_p01_o00 = p.Oc_p01_o00,
                     Oc_p01_o01 = p.Oc_p01_o01,
                     Oc_p01_o02 = q.Oc_p07_o01.ToString(),
                     Oc_p01_o03 = q.Oc_p12_o00.ToString(),
                     Oc_p01_o04 = q.Oc_p12_o01.ToString(),
                     Oc_p02_o01 = p.Oc_p02_o01,
                     Oc_p02_o02 = p.Oc_p02_o03,
                     Oc_p02_o03 = p.Oc2_p02_o04,
                     Oc_p03_o01 = p.Oc2_p03_o01,
                     Oc_p04_o01 = p.Oc_p04_o01,
                     Oc_p05_o01 = q.Oc_p05_o01.ToString(),
                     Oc_p05_o02 = q.Oc_p05_o02.ToString(),
                     Oc_p07_o01 = q.Oc_p07_o01.ToString(),
                     Oc_p12_o00 = q.Oc_p12_o00.ToString(),
                     Oc_p12_o01 = q.Oc_p12_o01.ToString(),
                     Oc_p12_o02 = q.Oc_p12_o02.ToString(),
                     Oc_p12_o03 = q.Oc_p12_o03.ToString(),
                     Oc_p12_o04 = q.Oc_p12_o04.ToString(),
                     Oc_p12_o05 = q.Oc_p12_o05.ToString(),
                     Oc_p13_o01 = q.Oc_p13_o01.ToString(),
                     Oc_p13_o02 = q.Oc_p13_o02.ToString(),
                     Oc_p13_o03 = q.Oc_p13_o03.ToString(),
                     Oc_p13_o04 = q.Oc_p13_o04.ToString(),
                     Oc_p14_o01 = q.Oc_p14_o01.ToString(),
                     Oc_p15_o01 = q.Oc_p15_o01.ToString(),
                     Oc_p15_o02 = q.Oc_p15_o02.ToString(),
                     SerieAlias = "",
                     AcousticParent = false,
                     Variant_configurable = q.Configurable,
                     GroupId = new Guid(),
                     GroupIndex = 0,
                     V_alternative = p.V_alternative,
                     VVS = p.VVS,
                     Vmin = p.Vmin,
                     Vmax = p.Vmax,
                     Vmin_min = p.Vmin_min,
                     Vmax_max = p.Vmax_max,
                     Vmin_list = p.Vmin_list,
                     Vmax_list = p.Vmax_list,
                     Room_Lp = p.Room_Lp,
                     Air_check = calculationHelper.IsCalculatable(string.Empty, p.Vmin_min, p.Vmax_max)
                         ? "1"
                         : "0",
                     Case_check = calculationHelper.IsCalculatable(string.Empty, p.Vmin_min, p.Vmax_max) ? "1" : "0",
                     Room_check = calculationHelper.IsCalculatable(string.Empty, p.Vmin_min, p.Vmax_max) ? "1" : "0",
                     Air_Lw = calculationHelper.GetAirLw(string.Empty, p.Vmin_min, p.Vmax_max),
                     Air_Lp = calculationHelper.GetAirLp(string.Empty, p.Vmin_min, p.Vmax_max),
                     Case_Lw = calculationHelper.GetCaseLw(string.Empty, p.Vmin_min, p.Vmax_max),
                     Case_Lp = calculationHelper.GetCaseLp(string.Empty, p.Vmin_min, p.Vmax_max),
                     Construction = p.Construction,
                     Size = p.Size,
                     VDI6022 = p.VDI6022,
                     Upstream = p.Upstream,
                     Silencer_category = p.Silencer_category,
                     Market = p.Market,
                     Silencer_group_id = p.Silencer_group_id,
                     Silencer_id = p.Silencer_id,
                     Silencer_serie_id = p.Silencer_serie_id,
                     QvRangeGroup = p.QvRangeGroup,
                     Characteristic = q.Characteristic,
                     EM_supply = q.EM_supply,
                     EM_comm = q.EM_comm,
                     EM_zero = q.EM_zero,
                     Oc2_text = p.Oc2_text,
                     Unit_image2 = p.Unit_image2,
                     Type2 = p.Type2 == "" ? "nope" : p.Type2,
                     Oc2_p01_o01 = p.Oc2_p01_o01 == "" ? "nope" : p.Oc2_p01_o01,
                     Oc2_p02_o01 = p.Oc2_p02_o01 == "" ? "nope" : p.Oc2_p02_o01,
                     Oc2_p02_o02 = p.Oc2_p02_o02 == "" ? "nope" : p.Oc2_p02_o02,
                     Oc2_p02_o03 = p.Oc2_p02_o03 == "" ? "nope" : p.Oc2_p02_o03,
                     Oc2_p02_o04 = p.Oc2_p02_o04 == "" ? "nope" : p.Oc2_p02_o04,
                     Oc2_p03_o01 = p.Oc2_p03_o01 == "" ? "nope" : p.Oc2_p03_o01,
                     Oc2_p04_o01 = p.Oc2_p04_o01 == "" ? "nope" : p.Oc2_p04_o01,
                     Subposition_image = q.Subposition_image == "" ? "nope" : q.Subposition_image,
                     Attachment = q.Attachment == "" ? "nope" : q.Attachment,
                     Case_leakage = q.Case_leakage == "" ? "nope" : q.Case_leakage,
                     Damper_leakage = q.Damper_leakage == "" ? "nope" : q.Damper_leakage,
                     Material = q.Material == "" ? "nope" : q.Material,
                     Connection = q.Connection == "" ? "nope" : q.Connection,
                     Variant_oc_text1 = q.Variant_oc_text1 == "" ? "nope" : q.Variant_oc_text1,
                     Variant_oc_text2 = q.Variant_oc_text2 == "" ? "nope" : q.Variant_oc_text2,
                     Unit_image = q.Unit_image == "" ? "nope" : q.Unit_image,
                     Attachment_image = q.Attachment_image == "" ? "nope" : q.Attachment_image
                 })
                .Where(u => IsRelevant(values0501, u.Oc_p05_o01) &&
                            IsRelevant(values0502, u.Oc_p05_o02) &&
                            IsRelevant(values0701, u.Oc_p07_o01) &&
                            IsRelevant(values1200, u.Oc_p12_o00) &&
                            IsRelevant(values1201, u.Oc_p12_o01) &&
                            IsRelevant(values1203, u.Oc_p12_o03) &&
                            IsRelevant(values1204, u.Oc_p12_o04) &&
                            IsRelevant(values1301, u.Oc_p13_o01) &&
                            IsRelevant(values1302, u.Oc_p13_o02) &&
                            IsRelevant(values1303, u.Oc_p13_o03) &&
                            IsRelevant(values1304, u.Oc_p13_o04) &&
                            IsRelevant(values1501, u.Oc_p15_o01) &&
                            IsRelevant(values1502, u.Oc_p15_o02))
                .OrderBy(x => x.Type).OrderBy(x => x.Oc_p01_o00).OrderBy(x => x.Oc_p01_o01).OrderBy(x => x.Oc_p01_o02)
                .OrderBy(x => x.Oc_p01_o04).OrderBy(x => x.Vmin).OrderBy(x => x.Vmax)
                .OrderBy(x => x.Oc_p01_o03).OrderBy(x => x.Oc_p02_o01).OrderBy(x => x.Oc_p02_o02)
                .OrderBy(x => x.Oc_p02_o03).OrderBy(x => x.Oc_p04_o01).OrderBy(x => x.Oc2_text).ToList();

            // Each OrderBy in the chain above sorts the whole list anew, and LINQ ordering is
            // stable, so the last key is primary. The rows logged here are ordered by Oc2_text,
            // then Oc_p04_o01, Oc_p02_o03, Oc_p02_o02, Oc_p02_o01, Oc_p01_o03, Vmax, Vmin,
            // Oc_p01_o04, Oc_p01_o02, Oc_p01_o01, Oc_p01_o00 and finally Type.
            Log.Debug(" ---------- unitVariantsTemp items ----------");
            foreach (var item in unitVariantsTemp)
                Log.Debug(
                    $"         => '{item.Type}'/ '{item.Oc_p01_o00}' / '{item.Oc_p01_o01}' / '{item.Oc_p02_o01}' / '{item.Oc_p02_o02}' / '{item.Oc_p02_o03}' / '{item.Oc_p04_o01}'");

            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            unitVariantsTemp.ToTable();

            #endregion

            #region controlsTemp

            // Control components are narrowed by the part 3, part 12 option 5 and part 14
            // signatures. The query is deferred, so it is evaluated again each time it is
            // enumerated, both by ToTable and inside the join below.
            var search3Data = ProductWizardData.Search_3_ControlComponentsData
                .Where(x => IsRelevant(values0301, x.Oc_p03_o01) &&
                            IsRelevant(values1205, x.Oc_p12_o05) &&
                            IsRelevant(values1401, x.Oc_p14_o01));

            search3Data.ToTable();

            // Left outer join on the unit row's Oc_p03_o01, taken before any "nope" substitution.
            // DefaultIfEmpty keeps a unit row with no matching component once, with annotation
            // null, and a row with two matching components twice. The final Where tests the part
            // 1, 2 and 4 values after "" was replaced by "nope". An empty value therefore passes
            // only if that option has no relevant signatures or lists "nope".
            var controlsTemp =
                (from args in unitVariantsTemp
                 join component in search3Data on args.Oc_p03_o01 equals component.Oc_p03_o01 into components
                 from annotation in components.DefaultIfEmpty()
                 select new ResultData
                 {
                     // When annotation is null, Medium, Actuator, Analogue, Digital and Transducer
                     // become "nope". So do Characteristic and the EM fields, even though those
                     // come from the unit row. When a component is present, each is kept unless it
                     // is "". Oc_p03_o01 goes through ReplaceO3EmptyByNope instead of the inline
                     // test, and the part 5 to 15 values are copied unchanged.
                     Type = args.Type == "" ? "nope" : args.Type,
                     Oc_p01_o00 = args.Oc_p01_o00 == "" ? "nope" : args.Oc_p01_o00,
                     Oc_p01_o01 = args.Oc_p01_o01 == "" ? "nope" : args.Oc_p01_o01,
                     Oc_p01_o02 = args.Oc_p01_o02 == "" ? "nope" : args.Oc_p01_o02,
                     Oc_p01_o03 = args.Oc_p01_o03 == "" ? "nope" : args.Oc_p01_o03,
                     Oc_p01_o04 = args.Oc_p01_o04 == "" ? "nope" : args.Oc_p01_o04,
                     Oc_p02_o01 = args.Oc_p02_o01 == "" ? "nope" : args.Oc_p02_o01,
                     Oc_p02_o02 = args.Oc_p02_o02 == "" ? "nope" : args.Oc_p02_o02,
                     Oc_p02_o03 = args.Oc_p02_o03 == "" ? "nope" : args.Oc_p02_o03,
                     Oc_p03_o01 = ReplaceO3EmptyByNope(args.Oc_p03_o01),
                     Oc_p04_o01 = args.Oc_p04_o01 == "" ? "nope" : args.Oc_p04_o01,
                     Oc_p05_o01 = args.Oc_p05_o01,
                     Oc_p05_o02 = args.Oc_p05_o02,
                     Oc_p07_o01 = args.Oc_p07_o01,
                     Oc_p12_o00 = args.Oc_p12_o00,
                     Oc_p12_o01 = args.Oc_p12_o01,
                     Oc_p12_o02 = args.Oc_p12_o02,
                     Oc_p12_o03 = args.Oc_p12_o03,
                     Oc_p12_o04 = args.Oc_p12_o04,
                     Oc_p12_o05 = args.Oc_p12_o05,
                     Oc_p13_o01 = args.Oc_p13_o01,
                     Oc_p13_o02 = args.Oc_p13_o02,
                     Oc_p13_o03 = args.Oc_p13_o03,
                     Oc_p13_o04 = args.Oc_p13_o04,
                     Oc_p14_o01 = args.Oc_p14_o01,
                     Oc_p15_o01 = args.Oc_p15_o01,
                     Oc_p15_o02 = args.Oc_p15_o02,
                     SerieAlias = args.SerieAlias,
                     AcousticParent = args.AcousticParent,
                     Variant_configurable = args.Variant_configurable,
                     GroupId = args.GroupId,
                     GroupIndex = args.GroupIndex,
                     V_alternative = args.V_alternative == "" ? "nope" : args.V_alternative,
                     VVS = args.VVS,
                     Vmin = args.Vmin,
                     Vmax = args.Vmax,
                     Vmin_min = args.Vmin_min,
                     Vmax_max = args.Vmax_max,
                     Vmin_list = args.Vmin_list,
                     Vmax_list = args.Vmax_list,
                     Room_Lp = args.Room_Lp,
                     Air_check = args.Air_check,
                     Case_check = args.Case_check,
                     Room_check = args.Room_check,
                     Air_Lw = args.Air_Lw,
                     Air_Lp = args.Air_Lp,
                     Case_Lw = args.Case_Lw,
                     Case_Lp = args.Case_Lp,
                     Construction = args.Construction == "" ? "nope" : args.Construction,
                     Size = args.Size == "" ? "nope" : args.Size,
                     VDI6022 = args.VDI6022 == "" ? "nope" : args.VDI6022,
                     Upstream = args.Upstream == "" ? "nope" : args.Upstream,
                     Medium = annotation == null
                         ? "nope"
                         : annotation.Medium == "" ? "nope" : annotation.Medium,
                     Actuator = annotation == null
                         ? "nope"
                         : annotation.Actuator == "" ? "nope" : annotation.Actuator,
                     Analogue = annotation == null
                         ? "nope"
                         : annotation.Analogue == "" ? "nope" : annotation.Analogue,
                     Digital = annotation == null
                         ? "nope"
                         : annotation.Digital == "" ? "nope" : annotation.Digital,
                     Silencer_category = args.Silencer_category,
                     Market = args.Market,
                     Silencer_group_id = args.Silencer_group_id,
                     Silencer_id = args.Silencer_id,
                     Silencer_serie_id = args.Silencer_serie_id,
                     QvRangeGroup = args.QvRangeGroup == "" ? "nope" : args.QvRangeGroup,
                     Transducer = annotation == null
                         ? "nope"
                         : annotation.Transducer == "" ? "nope" : annotation.Transducer,
                     Characteristic = annotation == null
                         ? "nope"
                         : args.Characteristic == "" ? "nope" : args.Characteristic,
                     EM_supply = annotation == null
                         ? "nope"
                         : args.EM_supply == "" ? "nope" : args.EM_supply,
                     EM_comm = annotation == null
                         ? "nope"
                         : args.EM_comm == "" ? "nope" : args.EM_comm,
                     EM_zero = annotation == null
                         ? "nope"
                         : args.EM_zero == "" ? "nope" : args.EM_zero,
                     Oc2_text = args.Oc2_text == "" ? "nope" : args.Oc2_text,
                     Unit_image2 = args.Unit_image2 == "" ? "nope" : args.Unit_image2,
                     Type2 = args.Type2 == "" ? "nope" : args.Type2,
                     Oc2_p01_o01 = args.Oc2_p01_o01 == "" ? "nope" : args.Oc2_p01_o01,
                     Oc2_p02_o01 = args.Oc2_p02_o01 == "" ? "nope" : args.Oc2_p02_o01,
                     Oc2_p02_o02 = args.Oc2_p02_o02 == "" ? "nope" : args.Oc2_p02_o02,
                     Oc2_p02_o03 = args.Oc2_p02_o03 == "" ? "nope" : args.Oc2_p02_o03,
                     Oc2_p02_o04 = args.Oc2_p02_o04 == "" ? "nope" : args.Oc2_p02_o04,
                     Oc2_p03_o01 = args.Oc2_p03_o01 == "" ? "nope" : args.Oc2_p03_o01,
                     Oc2_p04_o01 = args.Oc2_p04_o01 == "" ? "nope" : args.Oc2_p04_o01,
                     Subposition_image = args.Subposition_image == "" ? "nope" : args.Subposition_image,
                     Attachment = args.Attachment == "" ? "nope" : args.Attachment,
                     Case_leakage = args.Case_leakage == "" ? "nope" : args.Case_leakage,
                     Damper_leakage = args.Damper_leakage == "" ? "nope" : args.Damper_leakage,
                     Material = args.Material == "" ? "nope" : args.Material,
                     Connection = args.Connection == "" ? "nope" : args.Connection,
                     Variant_oc_text1 = args.Variant_oc_text1 == "" ? "nope" : args.Variant_oc_text1,
                     Variant_oc_text2 = args.Variant_oc_text2 == "" ? "nope" : args.Variant_oc_text2,
                     Unit_image = args.Unit_image == "" ? "nope" : args.Unit_image,
                     Attachment_image = args.Attachment_image == "" ? "nope" : args.Attachment_image
                 })
                .Where(result => IsRelevant(values0100, result.Oc_p01_o00) &&
                                 IsRelevant(values0101, result.Oc_p01_o01) &&
                                 IsRelevant(values0102, result.Oc_p01_o02) &&
                                 IsRelevant(values0103, result.Oc_p01_o03) &&
                                 IsRelevant(values0104, result.Oc_p01_o04) &&
                                 IsRelevant(values0201, result.Oc_p02_o01) &&
                                 IsRelevant(values0202, result.Oc_p02_o02) &&
                                 IsRelevant(values0203, result.Oc_p02_o03) &&
                                 IsRelevant(values0401, result.Oc_p04_o01))
                .ToList();

            controlsTemp.ToTable();

            #endregion

            #region typesResultList

            // groupIndexes is handed to GetGroupIndex for every row, so it carries state from one
            // row to the next in controlsTemp order. currentGroup is overwritten through the out
            // argument on each call.
            var groupIndexes = new Dictionary<int, List<int>>();
            List<int> currentGroup = null;
            // Row Ids restart at 1 here and run without gaps over controlsTemp, independent of the
            // Ids used while matching.
            var rowId = 0;

            foreach (var result in controlsTemp)
            {
                // A second normalisation pass: string.IsNullOrEmpty also turns null into "nope",
                // which the earlier == "" tests did not. Variant_oc_text joins the two text parts
                // directly, so "AB" with an earlier "" gives "ABnope". Variant_image joins the two
                // image names with an underscore and may read "nope_nope". Medium, Actuator,
                // Analogue and Digital are passed through Translate, including any "nope"
                // placeholder.
                var searchData = new SearchData(null)
                {
                    Id = ++rowId,
                    Variant_configurable = result.Variant_configurable,
                    Variant_oc_text = $"{result.Variant_oc_text1}{result.Variant_oc_text2}",
                    Type = result.Type,
                    Oc_p01_o00 = string.IsNullOrEmpty(result.Oc_p01_o00) ? "nope" : result.Oc_p01_o00,
                    Oc_p01_o01 = string.IsNullOrEmpty(result.Oc_p01_o01) ? "nope" : result.Oc_p01_o01,
                    Oc_p01_o02 = string.IsNullOrEmpty(result.Oc_p01_o02) ? "nope" : result.Oc_p01_o02,
                    Oc_p01_o03 = string.IsNullOrEmpty(result.Oc_p01_o03) ? "nope" : result.Oc_p01_o03,
                    Oc_p01_o04 = string.IsNullOrEmpty(result.Oc_p01_o04) ? "nope" : result.Oc_p01_o04,
                    Oc_p02_o01 = string.IsNullOrEmpty(result.Oc_p02_o01) ? "nope" : result.Oc_p02_o01,
                    Oc_p02_o02 = string.IsNullOrEmpty(result.Oc_p02_o02) ? "nope" : result.Oc_p02_o02,
                    Oc_p02_o03 = string.IsNullOrEmpty(result.Oc_p02_o03) ? "nope" : result.Oc_p02_o03,
                    Oc_p03_o01 = string.IsNullOrEmpty(result.Oc_p03_o01) ? "nope" : result.Oc_p03_o01,
                    Oc_p04_o01 = string.IsNullOrEmpty(result.Oc_p04_o01) ? "nope" : result.Oc_p04_o01,
                    Oc_p05_o01 = result.Oc_p05_o01,
                    Oc_p05_o02 = result.Oc_p05_o02,
                    Oc_p07_o01 = result.Oc_p07_o01,
                    Oc_p12_o00 = result.Oc_p12_o00,
                    Oc_p12_o01 = result.Oc_p12_o01,
                    Oc_p12_o02 = result.Oc_p12_o02,
                    Oc_p12_o03 = result.Oc_p12_o03,
                    Oc_p12_o04 = result.Oc_p12_o04,
                    Oc_p12_o05 = result.Oc_p12_o05,
                    Oc_p13_o01 = result.Oc_p13_o01,
                    Oc_p13_o02 = result.Oc_p13_o02,
                    Oc_p13_o03 = result.Oc_p13_o03,
                    Oc_p13_o04 = result.Oc_p13_o04,
                    Oc_p14_o01 = result.Oc_p14_o01,
                    Oc_p15_o01 = result.Oc_p15_o01,
                    Oc_p15_o02 = result.Oc_p15_o02,
                    SerieAlias = result.SerieAlias,
                    AcousticParent = result.AcousticParent,
                    GroupId = result.GroupId,
                    GroupIndex = GetGroupIndex(groupIndexes, out currentGroup, result, out _),
                    V_alternative = result.V_alternative,
                    VVS = result.VVS,
                    Vmin = result.Vmin,
                    Vmax = result.Vmax,
                    Vmin_min = result.Vmin_min,
                    Vmax_max = result.Vmax_max,
                    Vmin_list = result.Vmin_list,
                    Vmax_list = result.Vmax_list,
                    Room_Lp = result.Room_Lp,
                    Air_check = result.Air_check,
                    Case_check = result.Case_check,
                    Room_check = result.Room_check,
                    Air_Lw = result.Air_Lw,
                    Air_Lp = result.Air_Lp,
                    Case_Lw = result.Case_Lw,
                    Case_Lp = result.Case_Lp,
                    Construction = result.Construction,
                    Size = result.Size,
                    VDI6022 = result.VDI6022,
                    Upstream = result.Upstream,
                    Medium = translationService.Translate(result.Medium),
                    Actuator = translationService.Translate(result.Actuator),
                    Analogue = translationService.Translate(result.Analogue),
                    Digital = translationService.Translate(result.Digital),
                    Silencer_category = result.Silencer_category,
                    Market = result.Market,
                    Silencer_group_id = result.Silencer_group_id,
                    Silencer_id = result.Silencer_id,
                    Silencer_serie_id = result.Silencer_serie_id,
                    QvRangeGroup = result.QvRangeGroup,
                    Transducer = result.Transducer,
                    Characteristic = result.Characteristic,
                    EM_supply = result.EM_supply,
                    EM_comm = result.EM_comm,
                    EM_zero = result.EM_zero,
                    Oc2_text = result.Oc2_text,
                    Unit_image2 = result.Unit_image2,
                    Type2 = string.IsNullOrEmpty(result.Type2) ? "nope" : result.Type2,
                    Oc2_p01_o01 = string.IsNullOrEmpty(result.Oc2_p01_o01) ? "nope" : result.Oc2_p01_o01,
                    Oc2_p02_o01 = string.IsNullOrEmpty(result.Oc2_p02_o01) ? "nope" : result.Oc2_p02_o01,
                    Oc2_p02_o02 = string.IsNullOrEmpty(result.Oc2_p02_o02) ? "nope" : result.Oc2_p02_o02,
                    Oc2_p02_o03 = string.IsNullOrEmpty(result.Oc2_p02_o03) ? "nope" : result.Oc2_p02_o03,
                    Oc2_p02_o04 = string.IsNullOrEmpty(result.Oc2_p02_o04) ? "nope" : result.Oc2_p02_o04,
                    Oc2_p03_o01 = string.IsNullOrEmpty(result.Oc2_p03_o01) ? "nope" : result.Oc2_p03_o01,
                    Oc2_p04_o01 = string.IsNullOrEmpty(result.Oc2_p04_o01) ? "nope" : result.Oc2_p04_o01,
                    Variant_image = $"{result.Unit_image}_{result.Attachment_image}",
                    Subposition_image = string.IsNullOrEmpty(result.Subposition_image) ? "nope" : result.Subposition_image,
                    Attachment = string.IsNullOrEmpty(result.Attachment) ? "nope" : result.Attachment,
                    Case_leakage = string.IsNullOrEmpty(result.Case_leakage) ? "nope" : result.Case_leakage,
                    Damper_leakage = string.IsNullOrEmpty(result.Damper_leakage) ? "nope" : result.Damper_leakage,
                    Material = string.IsNullOrEmpty(result.Material) ? "nope" : result.Material,
                    Connection = string.IsNullOrEmpty(result.Connection) ? "nope" : result.Connection,
                    Variant_oc_text1 = string.IsNullOrEmpty(result.Variant_oc_text1) ? "nope" : result.Variant_oc_text1,
                    Variant_oc_text2 = string.IsNullOrEmpty(result.Variant_oc_text2) ? "nope" : result.Variant_oc_text2,
                    Unit_image = string.IsNullOrEmpty(result.Unit_image) ? "nope" : result.Unit_image,
                    Attachment_image = string.IsNullOrEmpty(result.Attachment_image) ? "nope" : result.Attachment_image
                };
                // typesResultList keeps controlsTemp order; OrderBy below sorts a separate
                // sequence and leaves this list unchanged.
                typesResultList.Add(searchData);
            }

            // Read this chain bottom-up, because chained OrderBy calls are stable. The table is
            // ordered by Type, then Oc_p01_o00, then Oc2_text descending, then Oc_p01_o01,
            // Oc_p01_o02 and Oc_p01_o03. Two rows with the same Type and Oc_p01_o00 and with
            // Oc2_text "B" and "A" appear as "B" first. ToTable turns the sorted sequence into the
            // DataTable this method returns.
            var resultTable = typesResultList
                .OrderBy(x => x.Oc_p01_o03)
                .OrderBy(x => x.Oc_p01_o02)
                .OrderBy(x => x.Oc_p01_o01)
                .OrderByDescending(x => x.Oc2_text)
                .OrderBy(x => x.Oc_p01_o00)
                .OrderBy(x => x.Type)
                .ToTable();

            #endregion

            // resultTempSaved gets a new list holding the same ResultData objects as controlsTemp;
            // only its count is logged below.
            resultTempSaved = controlsTemp.ToList();

            #region join controlsTemp to search1DataFromUnionSearch1TypesData_SilencerVariantsData

            Log.Debug(" ---------- resultsTemp ----------");
            Log.Debug($"        number of resultsTemp rows => '{resultTempSaved.Count}'");

            Log.Debug(" ---------------------------------------------------------------------------------------------- ");


            #endregion

            // The acoustic calculation starts only after _search1Data2calculate, typesResultList
            // and resultTempSaved are filled. It receives the whole instance rather than single
            // lists.
            Log.Debug(" Start asynchronous calculation ----------");

            // do accoustic calculation async

            DoAsynchronousAcousticCalculation(this);

            #region debugging code

            // These ToTable calls and log lines run after the calculation has been started, and
            // their results are not kept.
            _search1Data2calculate.ToTable(); // convert to table for debugging

            controlsTemp.ToTable(); // convert to table for debugging

            unitVariantsTemp.ToTable(); // convert to table for debugging

            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");
            Log.Debug(" result table ready to display without acoustic calculation ");
            Log.Debug(" wait for calculation results ");
            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");
            // typesResultList was filled with one SearchData per controlsTemp row in the loop
            // above.
            Log.Debug($"        number of not calculated result rows => '{typesResultList.Count}'");

            #endregion

            // Returns the table built from the sorted typesResultList before the acoustic
            // calculation was started.
            return resultTable;
        }
        #endregion types result list
        #endregion full data
    }
}
