/*
 * Builds the wizard's list of candidate products for the current order code and returns it as a
 * DataTable sorted by type, connection and size. Each series in SuitableSeriesList is expanded
 * into one row per matching type for the main volume flow range. A second set of rows is added
 * when the alternative range differs. These rows are then left-joined to silencer couplings,
 * inner-joined to unit variants that pass SelectedFilter, and left-joined to control components
 * and silencer variants. Each surviving row becomes a SearchData with upstream option text from
 * part 08 or 09. The run writes typesResultList, _search1Data2calculate, resultTempSaved and
 * Helper.CurrentWizardOrderCode, and it starts the acoustic calculation only when the table has
 * rows.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Models;
using NLog;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {

        #region *** Methods ***

        /// <summary>
        /// Calculates each serie.
        /// </summary>
        /// <returns>result of the calculation as DataTable</returns>
        public DataTable CalculateEachSerie()
        {
            // Helper and typesResultList are set before any lookup or parse. A call that throws
            // part-way therefore leaves typesResultList empty instead of holding the previous
            // run's rows. The running ID declared below starts at 1 and is shared by every series
            // and by both the main and alternative passes.
            IOrderCode orderCode = WizardOrderCode;

            // give current wizard order code to the helper for acoustic calculations
            Helper.CurrentWizardOrderCode = orderCode;

            // reset list with all types of a calculationOC result
            typesResultList = new List<SearchData>();

            // list with all calculated silencers and control unit rows
            var productWizardSearch_1_Types_with_silencersAndControlUnit = new List<ProductWizardSearch_1_Types_with_silencersAndControlUnit>();

            // id
            var ID = 1;

            // get translationService
            var translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();

            // prepare selection values
            // part connection
            var values0100 = PartOptionVariance.Find(x => x.OptionKey == "00" && x.PartKey == "01"); // connection
            // List.Find returns the first entry whose part and option keys both match, or the
            // type's default when none does. Every entry found here has RelevantSignatures read
            // below, so each part/option pair looked up must be present in PartOptionVariance.
            // Within this method these entries feed only the debug log of search criteria.
            var values0101 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "01"); // connection
            var values0102 = PartOptionVariance.Find(x => x.OptionKey == "02" && x.PartKey == "01"); // connection
            var values0103 = PartOptionVariance.Find(x => x.OptionKey == "03" && x.PartKey == "01"); // connection
            SearchOCStructure values0104 = PartOptionVariance.Find(x => x.OptionKey == "04" && x.PartKey == "01"); // connection

            // part size
            var values0201 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "02"); // size
            var values0202 = PartOptionVariance.Find(x => x.OptionKey == "02" && x.PartKey == "02"); // size
            // Two size options and the material option are given an empty list when none is set.
            // Their logging loops then run zero times instead of being skipped by the null check,
            // and the log shows only the separator in either case.
            if (values0202.RelevantSignatures is null) { values0202.RelevantSignatures = new List<string>(); }
            var values0203 = PartOptionVariance.Find(x => x.OptionKey == "03" && x.PartKey == "02"); // size
            if (values0203.RelevantSignatures is null) { values0203.RelevantSignatures = new List<string>(); }

            // part upstreamAccessories
            var values0301 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "03"); // upstreamAccessories

            // part material
            var values0401 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "04"); // Material
            if (values0401.RelevantSignatures is null) { values0401.RelevantSignatures = new List<string>(); }

            // part actuator
            var values0501 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "05"); // actuator
            var values0502 = PartOptionVariance.Find(x => x.OptionKey == "02" && x.PartKey == "05"); // actuator

            // part damper
            var values0701 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "07"); // damper

            // part room noise
            var values1200 = PartOptionVariance.Find(x => x.OptionKey == "00" && x.PartKey == "12"); // room noise
            // Room noise is looked up for options 00, 01, 03, 04 and 05 only. The criteria log
            // further down has matching labels and no p12_o02 line.
            var values1201 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "12"); // room noise
            var values1203 = PartOptionVariance.Find(x => x.OptionKey == "03" && x.PartKey == "12"); // room noise
            var values1204 = PartOptionVariance.Find(x => x.OptionKey == "04" && x.PartKey == "12"); // room noise
            var values1205 = PartOptionVariance.Find(x => x.OptionKey == "05" && x.PartKey == "12"); // room noise

            // part control equipment
            var values1301 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "13"); // control equipment
            var values1302 = PartOptionVariance.Find(x => x.OptionKey == "02" && x.PartKey == "13"); // control equipment
            var values1303 = PartOptionVariance.Find(x => x.OptionKey == "03" && x.PartKey == "13"); // control equipment
            var values1304 = PartOptionVariance.Find(x => x.OptionKey == "04" && x.PartKey == "13"); // control equipment

            // part communication module
            var values1401 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "14"); // comm

            // part power supply
            var values1501 = PartOptionVariance.Find(x => x.OptionKey == "01" && x.PartKey == "15"); // power supply
            var values1502 = PartOptionVariance.Find(x => x.OptionKey == "02" && x.PartKey == "15"); // power supply

            // define upstream values
            var Vmin = double.Parse(orderCode.GetPart("601").GetOption("11").CurrentSignature.GetValue<string>());
            // Every numeric input is parsed with double.Parse, which uses the current culture's
            // number format. It throws on text that is not a number or on a null string, so one
            // bad current signature aborts the whole calculation before any row is built.
            var Vmax = double.Parse(orderCode.GetPart("601").GetOption("12").CurrentSignature.GetValue<string>());
            // Options 16 and 17 of part 601 hold the alternative flow range. Each series compares
            // them with options 11 and 12 to decide whether a second, alternative row set is
            // produced.
            var Vmin_alter = double.Parse(orderCode.GetPart("601").GetOption("16").CurrentSignature.GetValue<string>());
            var Vmax_alter = double.Parse(orderCode.GetPart("601").GetOption("17").CurrentSignature.GetValue<string>());

            // lpaRoom and dpST are copied unchanged into every main and alternative row, as
            // Room_Lp and Dp_st.
            var lpaRoom = double.Parse(orderCode.GetPart("30").GetOption("25").CurrentSignature.GetValue<string>());
            var dpST = double.Parse(orderCode.GetPart("60").GetOption("15").CurrentSignature.GetValue<string>());
            // VMinMin and VMaxMax (options 21 and 22) become Vmin_list and Vmax_list of main rows.
            // VminList and VmaxList (options 23 and 24) fill the same fields on alternative rows.
            // In the same way, vAcoust (part 60 option 20) serves main rows and vAcous1 (option
            // 21) serves alternative rows.
            var VMinMin = double.Parse(orderCode.GetPart("601").GetOption("21").CurrentSignature.GetValue<string>());
            var VMaxMax = double.Parse(orderCode.GetPart("601").GetOption("22").CurrentSignature.GetValue<string>());
            var vAcoust = double.Parse(orderCode.GetPart("60").GetOption("20").CurrentSignature.GetValue<string>());
            // Velocity is never changed in this method, so every row carries 0.0 here.
            var Velocity = 0.0;
            var VminList = double.Parse(orderCode.GetPart("601").GetOption("23").CurrentSignature.GetValue<string>());
            var VmaxList = double.Parse(orderCode.GetPart("601").GetOption("24").CurrentSignature.GetValue<string>());
            var vAcous1 = double.Parse(orderCode.GetPart("60").GetOption("21").CurrentSignature.GetValue<string>());

            // The market value is kept as raw text and not parsed. It is carried unchanged through
            // each join into the final rows.
            var market = orderCode.GetPart("601").GetOption("51").CurrentSignature.GetValue<string>();

            var V_unit_factor = 1.0;
            var vUnit = orderCode.GetPart("20").GetOption("60").CurrentSignature.GetValue<string>();
            switch (vUnit)
            {
                case "l_s":
                    V_unit_factor = 3.6;
                    break;
                case "cfm":
                    V_unit_factor = 1.699;
                    break;
                default:
                    V_unit_factor = 1.0;
                    break;
            }

            // logging
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");
            // The following block logs the search criteria. Each part/option gets a separator,
            // then one line per relevant signature labelled pPP_oOO from its part and option keys.
            // A null signature list logs only its separator.
            Log.Debug(" Start calculation ");
            Log.Debug(" search/calculation criteria:");

            // Connection options of part 01 come first, in option order 00 to 04, matching the
            // lookups made above.
            Log.Debug(" ---------- ");
            if (!(values0100.RelevantSignatures is null))
            {
                foreach (string signature in values0100.RelevantSignatures)
                {
                    Log.Debug("        p01_o00 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0101.RelevantSignatures is null))
            {
                foreach (string signature in values0101.RelevantSignatures)
                {
                    Log.Debug("        p01_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0102.RelevantSignatures is null))
            {
                foreach (string signature in values0102.RelevantSignatures)
                {
                    Log.Debug("        p01_o02 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0103.RelevantSignatures is null))
            {
                foreach (string signature in values0103.RelevantSignatures)
                {
                    Log.Debug("        p01_o03 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0104.RelevantSignatures is null))
            {
                foreach (string signature in values0104.RelevantSignatures)
                {
                    Log.Debug("        p01_o04 = '" + signature + "'");
                }
            }
            // Size options follow, then upstream accessories and material. The size and material
            // lists were replaced by empty lists above when null, so their null checks always
            // pass.
            Log.Debug(" ---------- ");
            if (!(values0201.RelevantSignatures is null))
            {
                foreach (string signature in values0201.RelevantSignatures)
                {
                    Log.Debug("        p02_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0202.RelevantSignatures is null))
            {
                foreach (string signature in values0202.RelevantSignatures)
                {
                    Log.Debug("        p02_o02 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0203.RelevantSignatures is null))
            {
                foreach (string signature in values0203.RelevantSignatures)
                {
                    Log.Debug("        p02_o03 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0301.RelevantSignatures is null))
            {
                foreach (string signature in values0301.RelevantSignatures)
                {
                    Log.Debug("        p03_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0401.RelevantSignatures is null))
            {
                foreach (string signature in values0401.RelevantSignatures)
                {
                    Log.Debug("        p04_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0501.RelevantSignatures is null))
            {
                foreach (string signature in values0501.RelevantSignatures)
                {
                    Log.Debug("        p05_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0502.RelevantSignatures is null))
            {
                foreach (string signature in values0502.RelevantSignatures)
                {
                    Log.Debug("        p05_o02 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values0701.RelevantSignatures is null))
            {
                foreach (string signature in values0701.RelevantSignatures)
                {
                    Log.Debug("        p07_o01 = '" + signature + "'");
                }
            }
            // Room noise labels run p12_o00, o01, o03, o04 and o05, mirroring the five lookups
            // made for part 12.
            Log.Debug(" ---------- ");
            if (!(values1200.RelevantSignatures is null))
            {
                foreach (string signature in values1200.RelevantSignatures)
                {
                    Log.Debug("        p12_o00 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1201.RelevantSignatures is null))
            {
                foreach (string signature in values1201.RelevantSignatures)
                {
                    Log.Debug("        p12_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1203.RelevantSignatures is null))
            {
                foreach (string signature in values1203.RelevantSignatures)
                {
                    Log.Debug("        p12_o03 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1204.RelevantSignatures is null))
            {
                foreach (string signature in values1204.RelevantSignatures)
                {
                    Log.Debug("        p12_o04 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1205.RelevantSignatures is null))
            {
                foreach (string signature in values1205.RelevantSignatures)
                {
                    Log.Debug("        p12_o05 = '" + signature + "'");
                }
            }
            // Control equipment, communication module and power supply options are logged last, in
            // the same part order as their lookups.
            Log.Debug(" ---------- ");
            if (!(values1301.RelevantSignatures is null))
            {
                foreach (string signature in values1301.RelevantSignatures)
                {
                    Log.Debug("        p13_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1302.RelevantSignatures is null))
            {
                foreach (string signature in values1302.RelevantSignatures)
                {
                    Log.Debug("        p13_o02 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1303.RelevantSignatures is null))
            {
                foreach (string signature in values1303.RelevantSignatures)
                {
                    Log.Debug("        p13_o03 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1304.RelevantSignatures is null))
            {
                foreach (string signature in values1304.RelevantSignatures)
                {
                    Log.Debug("        p13_o04 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1401.RelevantSignatures is null))
            {
                foreach (string signature in values1401.RelevantSignatures)
                {
                    Log.Debug("        p14_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1501.RelevantSignatures is null))
            {
                foreach (string signature in values1501.RelevantSignatures)
                {
                    Log.Debug("        p15_o01 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------- ");
            if (!(values1502.RelevantSignatures is null))
            {
                foreach (string signature in values1502.RelevantSignatures)
                {
                    Log.Debug("        p15_o02 = '" + signature + "'");
                }
            }
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");
            Log.Debug(" ---------- SuitableSeriesList ----------");
            // Series are logged in list order. This is also the order in which their rows take IDs
            // in the loop below.
            foreach (var SerieData in SuitableSeriesList)
            {
                Log.Debug("         => '" + SerieData + "'");
            }
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // go through every stored serie
            foreach (string serie in SuitableSeriesList)
            {
                // Each Search_1_TypesData row whose Type equals the series name yields one
                // main-flow row. ToList takes the matches before the loop starts, and a series
                // with no matching type adds nothing.
                foreach (var item in ProductWizardData.Search_1_TypesData.Where(x => x.Type == serie).ToList()) // step1: find relevant types
                {
                    // Example of ID numbering: a first series with two types and a differing
                    // alternative range gives main rows IDs 1 and 2 and alternative rows 3 and 4.
                    // The next series then starts at 5.
                    var searchType1 = new ProductWizardSearch_1_Types_with_silencersAndControlUnit(item);
                    searchType1.Id = ID++; // 'ID' is used from 'searchType1' to 'ProductWizard_result'. 'ID' is needed afterwards for the calculation DataTable
                    // V_alternative holds translated text, not a key. Later the upstream part is
                    // chosen by comparing it with a new translation of "ATU_V_main", so both
                    // translations must return the same text within one run.
                    searchType1.V_alternative = translationService.Translate("ATU_V_main");
                    searchType1.VVS = translationService.Translate("yes");
                    searchType1.Vmin = Vmin;
                    searchType1.Vmax = Vmax;
                    // Vmin_min and Vmax_max take the type's own catalogue range from its data row.
                    // Vmin and Vmax hold the requested range from the order code.
                    searchType1.Vmin_min = item.Vmin;
                    searchType1.Vmax_max = item.Vmax;
                    searchType1.Vmin_list = VMinMin;
                    searchType1.Vmax_list = VMaxMax;
                    searchType1.V_acoust = vAcoust;
                    searchType1.Velocity = Velocity;
                    searchType1.Room_Lp = lpaRoom;
                    searchType1.Dp_st = dpST;
                    searchType1.Market = market;
                    productWizardSearch_1_Types_with_silencersAndControlUnit.Add(searchType1);
                } // END_FOR

                // The second pass runs when either bound differs, compared as exact doubles. With
                // Vmin 100 and Vmin_alter 150 it runs; with both parsed as 100 and both maxima
                // equal it is skipped and the series gets main rows only.
                if ((Vmin_alter != Vmin) || (Vmax_alter != Vmax))
                {
                    // The alternative pass repeats the same type lookup. Its rows differ from the
                    // main rows only in V_alternative, the requested range, the list range and
                    // V_acoust, plus their own IDs.
                    foreach (var item in ProductWizardData.Search_1_TypesData.Where(x => x.Type == serie).ToList()) // step1: find relevant types NEW DEFINITION WITH NEW PARTS
                    {
                        var searchType1 = new ProductWizardSearch_1_Types_with_silencersAndControlUnit(item);
                        searchType1.Id = ID++; // 'ID' is used from 'searchType1' to 'ProductWizard_result'. 'ID' is needed afterwards for the calculation DataTable
                        searchType1.V_alternative = translationService.Translate("ATU_V_alternate");
                        searchType1.VVS = translationService.Translate("yes");
                        searchType1.Vmin = Vmin_alter;
                        searchType1.Vmax = Vmax_alter;
                        searchType1.Vmin_min = item.Vmin;
                        searchType1.Vmax_max = item.Vmax;
                        searchType1.Vmin_list = VminList;
                        searchType1.Vmax_list = VmaxList;
                        searchType1.V_acoust = vAcous1;
                        searchType1.Velocity = Velocity;
                        searchType1.Room_Lp = lpaRoom;
                        searchType1.Dp_st = dpST;
                        searchType1.Market = market;
                        productWizardSearch_1_Types_with_silencersAndControlUnit.Add(searchType1);
                    } // END_FOR
                }
            } // END_FOREACH

            // union search1TypesData & ProductWizardSearch_1_SilencerTypesLegacyeDataList -> left join
            var search1SilencerTypesData = ProductWizardData.Search_1_SilencerTypesData;

            // convert results to a DataTable -> for better analysis only, can be removed wihtin release
            productWizardSearch_1_Types_with_silencersAndControlUnit.ToTable();

            // This is a left join of every row, main and alternative, to the silencer types on
            // type, construction and size. The row's Oc2 coupling fields are matched against the
            // silencer's own option fields. A row with n matches yields n joined rows. A row with
            // none yields one row with an empty category, Guid.Empty ids, serie id 0 and an empty
            // Type2. The final Where then drops every joined row whose Oc2_text is empty.
            var search1TypesData_with_silencerTypes = productWizardSearch_1_Types_with_silencersAndControlUnit // first select (as source for Left-Join)
                        .GroupJoin(search1SilencerTypesData,
                            // join on
                            first => new { unitType = first.Type, construction = first.Oc2_p01_o01, size = first.Oc2_p02_o01 }, //oc2_t01 - > construction, size
                            second => new { unitType = second.Type, construction = second.Oc_p01_o01, size = second.Oc_p02_o01 },
                            // into joined table
                            (first, second) => new { first, second })
                        .SelectMany(p => p.second.DefaultIfEmpty(), (p, sub) => new
                        {
                            p.first.Id,
                            p.first.Type,
                            p.first.Oc_p01_o00,
                            p.first.Oc_p01_o01,
                            p.first.Oc_p02_o01,
                            p.first.Oc_p02_o02,
                            p.first.Oc_p02_o03,
                            p.first.Oc_p04_o01,
                            p.first.V_alternative,
                            p.first.VVS,
                            p.first.Vmin,
                            p.first.Vmax,
                            p.first.Vmin_min,
                            p.first.Vmax_max,
                            p.first.Vmin_list,
                            p.first.Vmax_list,
                            p.first.V_acoust,
                            p.first.Velocity,
                            p.first.Room_Lp,
                            p.first.Dp_st,
                            Silencer_category = sub is null ? string.Empty : sub.Silencer_category,
                            p.first.Market,
                            Silencer_group_id = sub is null ? Guid.Empty : sub.SilencerGroupId,
                            Silencer_id = sub is null ? Guid.Empty : sub.Silencer_id,
                            Silencer_serie_id = sub is null ? 0 : sub.Silencer_serie_id,
                            p.first.Oc2_text,
                            Unit_image = p.first.Unit_image2,
                            Type2 = sub is null ? string.Empty : sub.SilencerType,
                            p.first.Oc2_p01_o01,
                            p.first.Oc2_p01_o02,
                            p.first.Oc2_p01_o03,
                            p.first.Oc2_p02_o01,
                            p.first.Oc2_p02_o02,
                            p.first.Oc2_p02_o03,
                            p.first.Oc2_p02_o04,
                            p.first.Oc2_p03_o01,
                            p.first.Oc2_p04_o01
                        })
                        .Where(joined => !string.IsNullOrEmpty(joined.Oc2_text))
                        .ToList();

            // convert results to a DataTable -> for better analysis only, can be removed wihtin release
            search1TypesData_with_silencerTypes.ToTable();

            // Each joined anonymous row is copied back into the row type so it can be combined
            // with the base rows. Type2 becomes "noSil" when the join found no silencer or the
            // silencer type was empty.
            var typesWithSilencers = new List<ProductWizardSearch_1_Types_with_silencersAndControlUnit>();
            foreach (var joined in search1TypesData_with_silencerTypes)
            {
                // Id is copied from the base row, so silencer variants of one type share its ID
                // with the base row and with each other.
                var typeWithSilencer = new ProductWizardSearch_1_Types_with_silencersAndControlUnit(null)
                {
                    Id = joined.Id,
                    Type = joined.Type,
                    Oc_p01_o00 = joined.Oc_p01_o00,
                    Oc_p01_o01 = joined.Oc_p01_o01,
                    Oc_p02_o01 = joined.Oc_p02_o01,
                    Oc_p02_o02 = joined.Oc_p02_o02,
                    Oc_p02_o03 = joined.Oc_p02_o03,
                    Oc_p04_o01 = joined.Oc_p04_o01,
                    V_alternative = joined.V_alternative,
                    VVS = joined.VVS,
                    Vmin = joined.Vmin,
                    Vmax = joined.Vmax,
                    Vmin_min = joined.Vmin_min,
                    Vmax_max = joined.Vmax_max,
                    Vmin_list = joined.Vmin_list,
                    Vmax_list = joined.Vmax_list,
                    V_acoust = joined.V_acoust,
                    Velocity = joined.Velocity,
                    Room_Lp = joined.Room_Lp,
                    Dp_st = joined.Dp_st,
                    Silencer_category = joined.Silencer_category,
                    Market = joined.Market,
                    Silencer_group_id = joined.Silencer_group_id,
                    Silencer_id = joined.Silencer_id,
                    Silencer_serie_id = joined.Silencer_serie_id,
                    Oc2_text = joined.Oc2_text,
                    Unit_image2 = joined.Unit_image,
                    Type2 = string.IsNullOrEmpty(joined.Type2) ? "noSil" : joined.Type2,
                    Oc2_p01_o01 = joined.Oc2_p01_o01,
                    Oc2_p01_o02 = joined.Oc2_p01_o02,
                    Oc2_p01_o03 = joined.Oc2_p01_o03,
                    Oc2_p02_o01 = joined.Oc2_p02_o01,
                    Oc2_p02_o02 = joined.Oc2_p02_o02,
                    Oc2_p02_o03 = joined.Oc2_p02_o03,
                    Oc2_p02_o04 = joined.Oc2_p02_o04,
                    Oc2_p03_o01 = joined.Oc2_p03_o01,
                    Oc2_p04_o01 = joined.Oc2_p04_o01
                };
                // Rows keep the join's order: base row order first, then the matches of each base
                // row in silencer data order.
                typesWithSilencers.Add(typeWithSilencer);
            }

            // we need a UNION, because not every unitType has a silencer coupling
            var search1TypesData_SilencerTypesDataDataTab = productWizardSearch_1_Types_with_silencersAndControlUnit
                        .Union(typesWithSilencers).ToList();

            // convert results to a DataTable -> for better analysis only, can be removed wihtin release
            var search1TypesData_SilencerTypesData_DataTable = search1TypesData_SilencerTypesDataDataTab.ToTable();
            // The combined list holds every base row followed by the silencer-joined copies. Rows
            // with an empty Oc2_text appear only as base rows, because the join filter removed
            // them. Union drops duplicates according to the row type's equality.
            Log.Debug(" ---------- unionSearch1TypesData_SilencerVariantsDataTab ----------");
            // The header names the columns in the order ShowUnionSearch1TypesDataTable is expected
            // to print them.
            Log.Debug(" ID| Type| p01_o00| p01_o01| p02_o01| p02_o02| p02_o03| p04_o01| Valt| VVs| Vmin| Vmax| VminMin| VmaxMax| Vminlist| Vmaxlist| V_acoust| RoomLp| DP_st| AirChk|  CaseChk| DP_min_Chk| RoomChk| Silr_caty| Market| Silr_grID| Silr_ID| Silr_SerieID| OC2_text| UnitImg| Type2| Oc2_p01_o01| Oc2_p01_o02| Oc2_p01_o03| Oc2_p02_o01| Oc2_p02_o02| Oc2_p02_o03| Oc2_p02_o04| Oc2_p03_o01| Oc2_p04_o01|");

            // Logs the combined table built by ToTable just above, so the log shows rows before
            // deduplication.
            ShowUnionSearch1TypesDataTable(search1TypesData_SilencerTypesData_DataTable);

            // create new list 'allUnique' with the unique serie types
            var allUnique = search1TypesData_SilencerTypesDataDataTab
                            .GroupBy( x => new
                            {
                                type = x.Type,
                                oc_p01_o00 = x.Oc_p01_o00,
                                oc_p01_o01 = x.Oc_p01_o01,
                                oc_p02_o01 = x.Oc_p02_o01,
                                oc_p02_o02 = x.Oc_p02_o02,
                                oc_p02_o03 = x.Oc_p02_o03,
                                vMin = x.Vmin,
                                vMax = x.Vmax,
                                vAlternative = x.V_alternative,
                                oc2_p01_o01 = x.Oc2_p01_o01,
                                oc2_p01_o02 = x.Oc2_p01_o02,
                                oc2_p01_o03 = x.Oc2_p01_o03,
                                oc2_p02_o01 = x.Oc2_p02_o01,
                                oc2_p02_o02 = x.Oc2_p02_o02,
                                oc2_p02_o03 = x.Oc2_p02_o03,
                                oc2_p02_o04 = x.Oc2_p02_o04,
                                oc2_p03_o01 = x.Oc2_p03_o01
                            }
                            ).Select(x => x.FirstOrDefault()).OrderBy(x => x.V_alternative)
                            .OrderBy(x => x.Oc2_p03_o01)
                            .OrderBy(x => x.Oc2_p02_o04)
                            .OrderBy(x => x.Oc2_p02_o03)
                            .OrderBy(x => x.Oc2_p02_o02)
                            .OrderBy(x => x.Oc2_p02_o01)
                            .OrderBy(x => x.Vmin)
                            .OrderBy(x => x.Oc2_p01_o01)
                            .OrderBy(x => x.Oc_p02_o03)
                            .OrderBy(x => x.Oc_p02_o02)
                            .OrderBy(x => x.Oc_p02_o01)
                            .OrderBy(x => x.Oc_p01_o01)
                            .OrderBy(x => x.Type)
                            .ToList();


            // allUnique keeps the first row of each group that agrees on type, connection, size,
            // requested range, V_alternative and the Oc2 coupling fields. Rows differing only in
            // ID or silencer identity collapse into one, while main and alternative rows stay
            // apart. Each OrderBy re-sorts the whole sequence and LINQ's sort is stable, so the
            // final order is by Type, then Oc_p01_o01, Oc_p02_o01, and so on down to V_alternative
            // as the least significant key.
            allUnique.ToTable(); // for debugging only ...

            // The prepared form of the deduplicated rows is stored on the wizard in
            // _search1Data2calculate, built with the _wizardOrderCode field. It is converted to a
            // table again near the end of this method.
            _search1Data2calculate = PrepareSearch1Data(allUnique, _wizardOrderCode);

            Log.Debug(" ---------- allUnique items to calculate ----------");
            // Each deduplicated row is logged as nine quoted values: type, the six option fields
            // and the requested minimum and maximum.
            foreach (var searchType1 in allUnique)
            {
                Log.Debug(string.Format("         => '{0}'/ '{1}' / '{2}' / '{3}' / '{4}' / '{5}' / '{6}' / '{7}'/ '{8}'", searchType1.Type, searchType1.Oc_p01_o00, searchType1.Oc_p01_o01, searchType1.Oc_p02_o01, searchType1.Oc_p02_o02, searchType1.Oc_p02_o03, searchType1.Oc_p04_o01, searchType1.Vmin, searchType1.Vmax));
            }
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // for debugging
            Log.Debug(" allUnique Tab ");
            // The same deduplicated rows are logged in table form with the union table's column
            // layout.
            ShowUnionSearch1TypesDataTable(allUnique.ToTable());

            // step2: search the unit variants
            var search2UnitVariantsData = ProductWizardData.Search_2_UnitVariantsData;

            var GroupIDDataList = new List<GroupIDData>();

            // @since 2.15 empty resultset initialisieren
            typesResultList.ToTable();


            // This is an inner join of the combined rows to the unit variants on type plus six
            // option fields. No DefaultIfEmpty is used, so a row with no matching variant
            // disappears, and a row with k variants becomes k rows. Because the combined list
            // holds both base rows and silencer copies, one variant can appear several times, once
            // per row sharing the same key.
            var unitVariantsTemp = search1TypesData_SilencerTypesDataDataTab
                .GroupJoin(
                    search2UnitVariantsData,
                    first => new
                    {
                        type = first.Type,
                        oc_p01_o00 = first.Oc_p01_o00,
                        oc_p01_o01 = first.Oc_p01_o01,
                        oc_p02_o01 = first.Oc_p02_o01,
                        oc_p02_o02 = first.Oc_p02_o02,
                        oc_p02_o03 = first.Oc_p02_o03,
                        oc_p04_o01 = first.Oc_p04_o01
                    },
                    second => new
                    {
                        type = second.Type,
                        oc_p01_o00 = second.Oc_p01_o00,
                        oc_p01_o01 = second.Oc_p01_o01,
                        oc_p02_o01 = second.Oc_p02_o01,
                        oc_p02_o02 = second.Oc_p02_o02,
                        oc_p02_o03 = second.Oc_p02_o03,
                        oc_p04_o01 = second.Oc_p04_o01
                    },
                    (search1, variants) => new { search1, variants })
                .SelectMany(
                    joined => joined.variants,
                    (joined, search2) =>
                    {
                        // search1 supplies identity, flow and silencer values. The variant
                        // supplies its filter, image, text, construction, size, damper, upstream
                        // and dimension fields.
                        var search1 = joined.search1;
                        // Oc2_p02_o01 and Oc2_p04_o01 are taken from the variant, not the search
                        // row. This replaces the coupling size and Oc2_p04_o01 value the search
                        // row carried.
                        return new
                        {
                            search1.Id,
                            search1.Type,
                            search1.Oc_p01_o00,
                            search1.Oc_p01_o01,
                            search1.Oc_p02_o01,
                            search1.Oc_p02_o02,
                            search1.Oc_p02_o03,
                            search1.Oc_p04_o01,
                            search1.Vmin,
                            search1.Vmax,
                            search1.V_alternative,
                            search1.VVS,
                            search1.Vmin_min,
                            search1.Vmax_max,
                            search1.Vmin_list,
                            search1.Vmax_list,
                            search1.V_acoust,
                            search1.Velocity,
                            search1.Room_Lp,
                            search1.Dp_st,
                            search1.Silencer_id,
                            search1.Silencer_group_id,
                            search1.Market,
                            search1.Silencer_serie_id,
                            search1.Oc2_text,
                            Unit_image = search1.Unit_image2,
                            search1.Type2,
                            search1.Oc2_p01_o01,
                            search1.Oc2_p01_o02,
                            search1.Oc2_p01_o03,
                            search2.Oc2_p02_o01,
                            search1.Oc2_p02_o02,
                            search1.Oc2_p02_o03,
                            search1.Oc2_p02_o04,
                            search1.Oc2_p03_o01,
                            search2.Oc2_p04_o01,
                            search2.OcFilter,
                            search1.Silencer_category,
                            Attachment_image = search2.VariantImg,
                            search2.Configurable,
                            search2.SubPos,
                            search2.OcText1,
                            search2.OcText2,
                            search2.Construction,
                            search2.Size,
                            Propellertype = search2.VDI6022,
                            Hsv = search2.Upstream,
                            search2.Vli,
                            search2.Vre,
                            search2.Vin,
                            search2.Vribl,
                            search2.Ac_speed,
                            search2.Ac_speed_overwrite,
                            search2.Voltage,
                            search2.Spring_return,
                        };
                    })
                .Where(
                    search => search.OcFilter == "04.012.A" //        "All Types"
                           || search.OcFilter == SelectedFilter //    "04.012.A"
                           || search.OcFilter.Contains(SelectedFilter + ";"))
                .OrderBy(search => search.V_alternative)
                .OrderBy(search => search.Oc_p04_o01)
                .OrderBy(search => search.Oc_p02_o03)
                .OrderBy(search => search.Oc_p02_o02)
                .OrderBy(search => search.Oc_p02_o01)
                .OrderBy(search => search.Vmax)
                .OrderBy(search => search.Vmin)
                .OrderBy(search => search.Oc_p01_o01)
                .OrderBy(search => search.Oc_p01_o00)
                .OrderBy(search => search.Oc2_p01_o01)
                .OrderBy(search => search.Oc2_p02_o01)
                .OrderBy(search => search.Oc2_p02_o02)
                .OrderBy(search => search.Type);

            // unitVariantsTemp is an unevaluated ordered query, so this loop, each ToTable and the
            // next join each run the join and filter again. The filter keeps a variant whose
            // OcFilter is "04.012.A", equals SelectedFilter, or contains SelectedFilter followed
            // by ";". For example, with SelectedFilter "X", "X;Y" passes and "Y;X" does not. After
            // the stable OrderBy chain, Type is the primary key and V_alternative the last
            // tie-breaker.
            Log.Debug(" ---------- unitVariantsTemp items ----------");
            foreach (var item in unitVariantsTemp)
            {
                Log.Debug("         => '" + item.Type + "'/ '" + item.Oc_p01_o00 + "' / '" + item.Oc_p01_o01 + "' / '" + item.Oc_p02_o01 + "' / '" + item.Oc_p02_o02 + "' / '" + item.Oc_p02_o03 + "' / '" + item.Oc_p04_o01 + "'");
            }
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");


            // Another full evaluation of the query. Its table result is not kept.
            unitVariantsTemp.ToTable(); // for debugging only ...

            // Only control components with Counter equal to 1 take part in the next join. The
            // query is deferred and filters again on each enumeration.
            var search3ControlComponentsData = from item in ProductWizardData.Search_3_ControlComponentsData where (item.Counter == 1) select item;

            // Evaluates the component query once for table output. The table is not kept.
            search3ControlComponentsData.ToTable();

            // This is a left join of each unit variant row to all control components of the same
            // Type. A type with m components yields m rows, and a type with none yields one row
            // with a null component.
            var resultsTemp0 = unitVariantsTemp
            .GroupJoin(search3ControlComponentsData,
                       unit => unit.Type,
                       component => component.Type,
                       (unit, components) => new { unit, components })
            .SelectMany(p => p.components.DefaultIfEmpty(),
                       (p, silr) =>
                                    {
                                        // Without a component, the text fields are empty and the
                                        // sound and pressure values are double.NaN, so later code
                                        // can tell that these figures are absent from a zero.
                                        // Empty option and coupling texts become "nope", which the
                                        // silencer variant join below compares literally.
                                        var unit = p.unit;
                                        // AirSpeed is taken from the component in three steps: the
                                        // user's input when IsSetByUser is true, otherwise the
                                        // stored AirSpeed, and "Enter Value" when that is null.
                                        // Variant_image joins the raw image names before any
                                        // "nope" substitution, so "U1" with an empty attachment
                                        // image gives "U1_".
                                        var resultData = new ResultData
                                        {
                                            Id = unit.Id,
                                            SerieAlias = silr is null ? string.Empty : silr.Action + "/" + silr.Medium,
                                            Type = unit.Type,
                                            Oc_p01_o00 = string.IsNullOrEmpty(unit.Oc_p01_o00) ? "nope" : unit.Oc_p01_o00,
                                            Oc_p01_o01 = string.IsNullOrEmpty(unit.Oc_p01_o01) ? "nope" : unit.Oc_p01_o01,
                                            Oc_p02_o01 = string.IsNullOrEmpty(unit.Oc_p02_o01) ? "nope" : unit.Oc_p02_o01,
                                            Oc_p02_o02 = string.IsNullOrEmpty(unit.Oc_p02_o02) ? "nope" : unit.Oc_p02_o02,
                                            Oc_p02_o03 = string.IsNullOrEmpty(unit.Oc_p02_o03) ? "nope" : unit.Oc_p02_o03,
                                            Oc_p04_o01 = string.IsNullOrEmpty(unit.Oc_p04_o01) ? "nope" : unit.Oc_p04_o01,
                                            V_alternative = unit.V_alternative,
                                            VVS = unit.VVS,
                                            Vmin = unit.Vmin,
                                            Vmax = unit.Vmax,
                                            Vmin_min = unit.Vmin_min,
                                            Vmax_max = unit.Vmax_max,
                                            Vmin_list = unit.Vmin_list,
                                            Vmax_list = unit.Vmax_list,
                                            V_acoust = unit.V_acoust,
                                            Velocity = unit.Velocity,
                                            Room_Lp = unit.Room_Lp,
                                            Dp_st = unit.Dp_st,
                                            Air_check = silr is null ? string.Empty : silr.AirChk,
                                            Case_check = silr is null ? string.Empty : silr.CaseChk,
                                            Dp_min_check = silr is null ? string.Empty : silr.DpMinChk,
                                            Room_check = silr is null ? string.Empty : silr.RoomChk,
                                            V_min = silr is null ? string.Empty : silr.OutleVMin,
                                            V_max = silr is null ? string.Empty : silr.OutleVMax,
                                            Air_Lw = silr is null ? double.NaN : silr.AirLw,
                                            Air_Lp = silr is null ? double.NaN : silr.AirLp,
                                            Case_Lw = silr is null ? double.NaN : silr.CaseLw,
                                            Case_Lp = silr is null ? double.NaN : silr.CaseLp,
                                            Dp_st_min = silr is null ? double.NaN : silr.Dp_st_min,
                                            Construction = unit.Construction,
                                            Size = unit.Size,
                                            VDI6022 = unit.Propellertype,
                                            Upstream = unit.Hsv, //HSV
                                            Medium = silr is null ? string.Empty : translationService.Translate(silr.Medium),
                                            Actuator = silr is null ? string.Empty : translationService.Translate(silr.Actuator),
                                            Analogue = silr is null ? string.Empty : translationService.Translate(silr.Analogue),
                                            Digital = silr is null ? string.Empty : translationService.Translate(silr.Digital),
                                            Silencer_category = unit.Silencer_category,
                                            Market = unit.Market,
                                            Silencer_group_id = unit.Silencer_group_id,
                                            Silencer_id = unit.Silencer_id,
                                            Silencer_serie_id = unit.Silencer_serie_id,
                                            SilHeight = unit.Vli.ToString(),
                                            SilWidth = unit.Vre.ToString(),
                                            SilLength = unit.Vin.ToString(),
                                            SilRibl = unit.Vribl.ToString(),
                                            AirSpeed = silr is null ? string.Empty :
                                                       silr.IsSetByUser ?
                                                       silr.UserInputValue :
                                                       silr.AirSpeed != null ? silr.AirSpeed : "Enter Value",
                                            Voltage = silr is null ? string.Empty : unit.Voltage,
                                            Spring_return = silr is null ? string.Empty : unit.Spring_return,
                                            ClosingDamper = silr is null ? string.Empty : silr.ClosingDamper,
                                            QvRangeGroup = silr is null ? string.Empty : translationService.Translate(silr.qvRangeGroup),
                                            Transducer = silr is null ? string.Empty : translationService.Translate(silr.Transducer),
                                            Characteristic = silr is null ? string.Empty : silr.Characteristic,
                                            EM_supply = silr is null ? string.Empty : translationService.Translate(silr.EM_supply),
                                            EM_comm = silr is null ? string.Empty : translationService.Translate(silr.EM_comm),
                                            EM_zero = silr is null ? string.Empty : translationService.Translate(silr.EM_zero),
                                            Oc2_text = unit.Oc2_text,
                                            Unit_image2 = unit.Unit_image,
                                            Type2 = string.IsNullOrEmpty(unit.Type2) ? "nope" : unit.Type2,
                                            Oc2_p01_o01 = string.IsNullOrEmpty(unit.Oc2_p01_o01) ? "nope" : unit.Oc2_p01_o01,
                                            Oc2_p01_o02 = string.IsNullOrEmpty(unit.Oc2_p01_o02) ? "nope" : unit.Oc2_p01_o02,
                                            Oc2_p01_o03 = string.IsNullOrEmpty(unit.Oc2_p01_o03) ? "nope" : unit.Oc2_p01_o03,
                                            Oc2_p02_o01 = string.IsNullOrEmpty(unit.Oc2_p02_o01) ? "nope" : unit.Oc2_p02_o01,
                                            Oc2_p02_o02 = string.IsNullOrEmpty(unit.Oc2_p02_o02) ? "nope" : unit.Oc2_p02_o02,
                                            Oc2_p02_o03 = string.IsNullOrEmpty(unit.Oc2_p02_o03) ? "nope" : unit.Oc2_p02_o03,
                                            Oc2_p02_o04 = string.IsNullOrEmpty(unit.Oc2_p02_o04) ? "nope" : unit.Oc2_p02_o04,
                                            Oc2_p03_o01 = string.IsNullOrEmpty(unit.Oc2_p03_o01) ? "nope" : unit.Oc2_p03_o01,
                                            Oc2_p04_o01 = string.IsNullOrEmpty(unit.Oc2_p04_o01) ? "nope" : unit.Oc2_p04_o01,
                                            Variant_image = $"{unit.Unit_image}_{unit.Attachment_image}",
                                            Subposition_image = string.IsNullOrEmpty(unit.SubPos) ? "nope" : unit.SubPos,
                                            Attachment = string.IsNullOrEmpty(unit.OcText1) ? "nope" : unit.OcText1,
                                            Case_leakage = string.IsNullOrEmpty(unit.OcText2) ? "nope" : unit.OcText2,
                                            Damper_leakage = string.IsNullOrEmpty(unit.Propellertype) ? "nope" : unit.Propellertype,
                                            Material = string.IsNullOrEmpty(unit.Hsv) ? "nope" : unit.Hsv,
                                            Connection = string.IsNullOrEmpty(unit.Vli) ? "nope" : unit.Vli,
                                            Variant_price = unit.Vre,
                                            Subposition_price = unit.Vin,
                                            Silencer_variant = string.IsNullOrEmpty(unit.Vribl) ? "nope" : unit.Vribl,
                                            Variant_configurable = unit.Configurable,
                                            Variant_oc_text1 = string.IsNullOrEmpty(unit.OcText1) ? "nope" : unit.OcText1,
                                            Variant_oc_text2 = string.IsNullOrEmpty(unit.OcText2) ? "nope" : unit.OcText2,
                                            Unit_image = string.IsNullOrEmpty(unit.Unit_image) ? "nope" : unit.Unit_image,
                                            Attachment_image = string.IsNullOrEmpty(unit.Attachment_image) ? "nope" : unit.Attachment_image
                                        };

                                        // A new ResultData is built on every evaluation of this
                                        // query, so each enumeration produces fresh objects.
                                        return resultData;
                                    });

            // With SelectedFilter equal to "08.051.A" every row passes. Any other filter keeps
            // only rows whose Oc2_text is null or empty, which leaves only rows without silencer
            // coupling text.
            resultsTemp0 = resultsTemp0.Where(result => "08.051.A" == SelectedFilter || result.Oc2_text is null || result.Oc2_text.Length == 0);

            // for debugging
            var resultsTemp0Tab = resultsTemp0.ToTable();
            // The filtered rows are logged between marker lines, using the ToTable result just
            // built.
            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");
            Log.Debug(" resultsTemp0Tab ");
            ShowResults(resultsTemp0Tab);

            // Silencer variant data is read once here and joined to every result row in the next
            // step.
            var search2SilencerVariantsData = ProductWizardData.Search_2_SilencerVariantsData;

            // The outer key takes the result's Oc2 coupling fields, and the inner key takes the
            // silencer variant's own option fields under the same names, so the two anonymous
            // types match. The left join keeps every result row and repeats it once per matching
            // silencer variant. Each field is copied from the result row, with empty texts again
            // replaced by "nope".
            var resultsTemp = resultsTemp0.GroupJoin(search2SilencerVariantsData,
                                                     second => new { second.Oc2_p01_o01, second.Oc2_p01_o02, second.Oc2_p01_o03, second.Oc2_p02_o01, second.Oc2_p02_o02, second.Oc2_p02_o03, second.Oc2_p02_o04, second.Oc2_p03_o01 },
                                                     first => new { Oc2_p01_o01 = first.Oc_p01_o01, Oc2_p01_o02 = first.Oc_p01_o02, Oc2_p01_o03 = first.Oc_p01_o03, Oc2_p02_o01 = first.Oc_p02_o01, Oc2_p02_o02 = first.Oc_p02_o02, Oc2_p02_o03 = first.Oc_p02_o03, Oc2_p02_o04 = first.Oc_p02_o04, Oc2_p03_o01 = first.Oc_p03_o01 },
                                                     (unit, silr) => new { unit, silr }).SelectMany(p => p.silr.DefaultIfEmpty(),
                                                                                                    (p, sub) =>
                                                                                                                new ResultData
                                                                                                                {
                                                                                                                    Id = p.unit.Id,
                                                                                                                    Type = p.unit.Type,
                                                                                                                    Oc_p01_o00 = p.unit.Oc_p01_o00,
                                                                                                                    Oc_p01_o01 = p.unit.Oc_p01_o01,
                                                                                                                    Oc_p01_o02 = p.unit.Oc_p01_o02,
                                                                                                                    Oc_p01_o03 = p.unit.Oc_p01_o03,
                                                                                                                    Oc_p01_o04 = p.unit.Oc_p01_o04,
                                                                                                                    Oc_p02_o01 = p.unit.Oc_p02_o01,
                                                                                                                    Oc_p02_o02 = p.unit.Oc_p02_o02,
                                                                                                                    Oc_p02_o03 = p.unit.Oc_p02_o03,
                                                                                                                    Oc_p03_o01 = p.unit.Oc_p03_o01,
                                                                                                                    Oc_p04_o01 = p.unit.Oc_p04_o01,
                                                                                                                    Oc_p05_o01 = p.unit.Oc_p05_o01,
                                                                                                                    Oc_p05_o02 = p.unit.Oc_p05_o02,
                                                                                                                    Oc_p07_o01 = p.unit.Oc_p07_o01,
                                                                                                                    Oc_p12_o00 = p.unit.Oc_p12_o00,
                                                                                                                    Oc_p12_o01 = p.unit.Oc_p12_o01,
                                                                                                                    Oc_p12_o02 = p.unit.Oc_p12_o02,
                                                                                                                    Oc_p12_o03 = p.unit.Oc_p12_o03,
                                                                                                                    Oc_p12_o04 = p.unit.Oc_p12_o04,
                                                                                                                    Oc_p12_o05 = p.unit.Oc_p12_o05,
                                                                                                                    Oc_p13_o01 = p.unit.Oc_p13_o01,
                                                                                                                    Oc_p13_o02 = p.unit.Oc_p13_o02,
                                                                                                                    Oc_p13_o03 = p.unit.Oc_p13_o03,
                                                                                                                    Oc_p13_o04 = p.unit.Oc_p13_o04,
                                                                                                                    Oc_p14_o01 = p.unit.Oc_p14_o01,
                                                                                                                    Oc_p15_o01 = p.unit.Oc_p15_o01,
                                                                                                                    Oc_p15_o02 = p.unit.Oc_p15_o02,
                                                                                                                    SerieAlias = p.unit.SerieAlias,
                                                                                                                    AcousticParent = p.unit.AcousticParent,
                                                                                                                    GroupId = p.unit.GroupId,
                                                                                                                    GroupIndex = p.unit.GroupIndex,
                                                                                                                    V_alternative = p.unit.V_alternative,
                                                                                                                    VVS = p.unit.VVS,
                                                                                                                    Vmin = p.unit.Vmin,
                                                                                                                    Vmax = p.unit.Vmax,
                                                                                                                    Vmin_min = p.unit.Vmin_min,
                                                                                                                    Vmax_max = p.unit.Vmax_max,
                                                                                                                    Vmin_list = p.unit.Vmin_list,
                                                                                                                    Vmax_list = p.unit.Vmax_list,
                                                                                                                    V_acoust = p.unit.V_acoust,
                                                                                                                    Velocity = p.unit.Velocity,
                                                                                                                    Room_Lp = p.unit.Room_Lp,
                                                                                                                    Dp_st = p.unit.Dp_st,
                                                                                                                    Air_check = p.unit.Air_check,
                                                                                                                    Case_check = p.unit.Case_check,
                                                                                                                    Dp_min_check = p.unit.Dp_min_check,
                                                                                                                    Room_check = p.unit.Room_check,
                                                                                                                    Air_Lw = p.unit.Air_Lw,
                                                                                                                    Air_Lp = p.unit.Air_Lp,
                                                                                                                    Case_Lw = p.unit.Case_Lw,
                                                                                                                    Case_Lp = p.unit.Case_Lp,
                                                                                                                    Dp_st_min = p.unit.Dp_st_min,
                                                                                                                    Construction = p.unit.Construction,
                                                                                                                    Size = p.unit.Size,
                                                                                                                    VDI6022 = p.unit.VDI6022,
                                                                                                                    Upstream = p.unit.Upstream,
                                                                                                                    Medium = p.unit.Medium,
                                                                                                                    Actuator = p.unit.Actuator,
                                                                                                                    Analogue = p.unit.Analogue,
                                                                                                                    Digital = p.unit.Digital,
                                                                                                                    Silencer_category = p.unit.Silencer_category,
                                                                                                                    Market = p.unit.Market,
                                                                                                                    Silencer_group_id = p.unit.Silencer_group_id,
                                                                                                                    Silencer_id = p.unit.Silencer_id,
                                                                                                                    Silencer_serie_id = p.unit.Silencer_serie_id,
                                                                                                                    QvRangeGroup = p.unit.QvRangeGroup,
                                                                                                                    Transducer = p.unit.Transducer,
                                                                                                                    Characteristic = p.unit.Characteristic,
                                                                                                                    EM_supply = p.unit.EM_supply,
                                                                                                                    EM_comm = p.unit.EM_comm,
                                                                                                                    EM_zero = p.unit.EM_zero,
                                                                                                                    Oc2_text = p.unit.Oc2_text,
                                                                                                                    Unit_image2 = p.unit.Unit_image2,
                                                                                                                    Type2 = string.IsNullOrEmpty(p.unit.Type2) ? "nope" : p.unit.Type2,
                                                                                                                    Oc2_p01_o01 = string.IsNullOrEmpty(p.unit.Oc2_p01_o01) ? "nope" : p.unit.Oc2_p01_o01,
                                                                                                                    Oc2_p01_o02 = string.IsNullOrEmpty(p.unit.Oc2_p01_o02) ? "nope" : p.unit.Oc2_p01_o02,
                                                                                                                    Oc2_p01_o03 = string.IsNullOrEmpty(p.unit.Oc2_p01_o03) ? "nope" : p.unit.Oc2_p01_o03,
                                                                                                                    Oc2_p02_o01 = string.IsNullOrEmpty(p.unit.Oc2_p02_o01) ? "nope" : p.unit.Oc2_p02_o01,
                                                                                                                    Oc2_p02_o02 = string.IsNullOrEmpty(p.unit.Oc2_p02_o02) ? "nope" : p.unit.Oc2_p02_o02,
                                                                                                                    Oc2_p02_o03 = string.IsNullOrEmpty(p.unit.Oc2_p02_o03) ? "nope" : p.unit.Oc2_p02_o03,
                                                                                                                    Oc2_p02_o04 = string.IsNullOrEmpty(p.unit.Oc2_p02_o04) ? "nope" : p.unit.Oc2_p02_o04,
                                                                                                                    Oc2_p03_o01 = string.IsNullOrEmpty(p.unit.Oc2_p03_o01) ? "nope" : p.unit.Oc2_p03_o01,
                                                                                                                    Oc2_p04_o01 = string.IsNullOrEmpty(p.unit.Oc2_p04_o01) ? "nope" : p.unit.Oc2_p04_o01,
                                                                                                                    Variant_image = p.unit.Variant_image,
                                                                                                                    Subposition_image = string.IsNullOrEmpty(p.unit.Subposition_image) ? "nope" : p.unit.Subposition_image,
                                                                                                                    Attachment = string.IsNullOrEmpty(p.unit.Attachment) ? "nope" : p.unit.Attachment,
                                                                                                                    Case_leakage = string.IsNullOrEmpty(p.unit.Case_leakage) ? "nope" : p.unit.Case_leakage,
                                                                                                                    Damper_leakage = string.IsNullOrEmpty(p.unit.Damper_leakage) ? "nope" : p.unit.Damper_leakage,
                                                                                                                    Material = string.IsNullOrEmpty(p.unit.Material) ? "nope" : p.unit.Material,
                                                                                                                    Connection = string.IsNullOrEmpty(p.unit.Connection) ? "nope" : p.unit.Connection,
                                                                                                                    Variant_price = p.unit.Variant_price,
                                                                                                                    Subposition_price = p.unit.Subposition_price,
                                                                                                                    Silencer_variant = string.IsNullOrEmpty(p.unit.Silencer_variant) ? "nope" : p.unit.Silencer_variant,
                                                                                                                    Variant_configurable = p.unit.Variant_configurable,
                                                                                                                    Variant_oc_text1 = string.IsNullOrEmpty(p.unit.Variant_oc_text1) ? "nope" : p.unit.Variant_oc_text1,
                                                                                                                    Variant_oc_text2 = string.IsNullOrEmpty(p.unit.Variant_oc_text2) ? "nope" : p.unit.Variant_oc_text2,
                                                                                                                    Unit_image = string.IsNullOrEmpty(p.unit.Unit_image) ? "nope" : p.unit.Unit_image,
                                                                                                                    Attachment_image = string.IsNullOrEmpty(p.unit.Attachment_image) ? "nope" : p.unit.Attachment_image
                                                                                                                });

            // for debugging
            var resultsTempTab = resultsTemp.ToTable();
            // resultsTemp is still deferred. ToTable here runs every join from the unit variants
            // onward once more.
            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");
            Log.Debug(" resultTempTab ");
            ShowResults(resultsTempTab);

            // reads the key of an option, or its presentation for dynamic signatures
            string SignatureText(IOrderCodePart part, string optionKey)
            {
                // The option is expected to exist on the part and to have a current signature,
                // because both are read without checks.
                var signature = part.GetOption(optionKey).CurrentSignature;
                // A dynamic signature stores its user-facing value in Presentation. For example,
                // key "DYNAMIC" with presentation "250" yields "250", while key "A1" yields "A1".
                return signature.SignaturKey == "DYNAMIC" ? signature.Presentation : signature.SignaturKey;
            }

            // groupIndices is passed to GetGroupIndex for every row, so whatever it records
            // carries over from one row to the next within this run. groupMembers receives that
            // call's out value each time.
            var groupIndices = new Dictionary<int, List<int>>();
            List<int> groupMembers = null;
            // resultId numbers the SearchData rows from 1 in enumeration order. This is separate
            // from result.Id, which holds the ID given to the series row at the start.
            var resultId = 0;

            // This enumeration runs the whole deferred query chain again. The ResultData objects
            // seen here are therefore different instances from the ones saved later in
            // resultTempSaved.
            foreach (ResultData result in resultsTemp)
            {
                // GetGroupIndex runs inside the object initializer, once per row and in row order.
                // Medium, actuator, QvRangeGroup and the EM fields are passed through the
                // translation service again at this step.
                var someSearchData = new SearchData(null)
                {
                    Id = ++resultId,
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
                    GroupIndex = GetGroupIndex(groupIndices, out groupMembers, result, out int temporaryGroupID),
                    V_alternative = result.V_alternative,
                    VVS = result.VVS,
                    Vmin = result.Vmin,
                    Vmax = result.Vmax,
                    Vmin_min = result.Vmin_min,
                    Vmax_max = result.Vmax_max,
                    Vmin_list = result.Vmin_list,
                    Vmax_list = result.Vmax_list,
                    V_acoust = result.V_acoust,
                    Velocity = result.Velocity,
                    Room_Lp = result.Room_Lp,
                    Dp_st = result.Dp_st,
                    Air_check = result.Air_check,
                    Case_check = result.Case_check,
                    Dp_min_check = result.Dp_min_check,
                    Room_check = result.Room_check,
                    Air_Lw = result.Air_Lw,
                    Air_Lp = result.Air_Lp,
                    Case_Lw = result.Case_Lw,
                    Case_Lp = result.Case_Lp,
                    Dp_st_min = result.Dp_st_min,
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
                    QvRangeGroup = translationService.Translate(result.QvRangeGroup),
                    Transducer = translationService.Translate(result.Transducer),
                    Characteristic = result.Characteristic,
                    EM_supply = translationService.Translate(result.EM_supply),
                    EM_comm = translationService.Translate(result.EM_comm),
                    EM_zero = translationService.Translate(result.EM_zero),
                    Oc2_text = result.Oc2_text,
                    Unit_image2 = result.Unit_image2,
                    Type2 = string.IsNullOrEmpty(result.Type2) ? "nope" : result.Type2,
                    Oc2_p01_o01 = string.IsNullOrEmpty(result.Oc2_p01_o01) ? "nope" : result.Oc2_p01_o01,
                    Oc2_p01_o02 = string.IsNullOrEmpty(result.Oc2_p01_o02) ? "nope" : result.Oc2_p01_o02,
                    Oc2_p01_o03 = string.IsNullOrEmpty(result.Oc2_p01_o03) ? "nope" : result.Oc2_p01_o03,
                    Oc2_p02_o01 = string.IsNullOrEmpty(result.Oc2_p02_o01) ? "nope" : result.Oc2_p02_o01,
                    Oc2_p02_o02 = string.IsNullOrEmpty(result.Oc2_p02_o02) ? "nope" : result.Oc2_p02_o02,
                    Oc2_p02_o03 = string.IsNullOrEmpty(result.Oc2_p02_o03) ? "nope" : result.Oc2_p02_o03,
                    Oc2_p02_o04 = string.IsNullOrEmpty(result.Oc2_p02_o04) ? "nope" : result.Oc2_p02_o04,
                    Oc2_p03_o01 = string.IsNullOrEmpty(result.Oc2_p03_o01) ? "nope" : result.Oc2_p03_o01,
                    Oc2_p04_o01 = string.IsNullOrEmpty(result.Oc2_p04_o01) ? "nope" : result.Oc2_p04_o01,
                    Variant_image = result.Variant_image,
                    Subposition_image = string.IsNullOrEmpty(result.Subposition_image) ? "nope" : result.Subposition_image,
                    Attachment = string.IsNullOrEmpty(result.Attachment) ? "nope" : result.Attachment,
                    Case_leakage = string.IsNullOrEmpty(result.Case_leakage) ? "nope" : result.Case_leakage,
                    Damper_leakage = string.IsNullOrEmpty(result.Damper_leakage) ? "nope" : result.Damper_leakage,
                    Material = string.IsNullOrEmpty(result.Material) ? "nope" : result.Material,
                    Connection = string.IsNullOrEmpty(result.Connection) ? "nope" : result.Connection,
                    Variant_price = result.Variant_price,
                    Subposition_price = result.Subposition_price,
                    Silencer_variant = string.IsNullOrEmpty(result.Silencer_variant) ? "nope" : result.Silencer_variant,
                    Variant_oc_text1 = string.IsNullOrEmpty(result.Variant_oc_text1) ? "nope" : result.Variant_oc_text1,
                    Variant_oc_text2 = string.IsNullOrEmpty(result.Variant_oc_text2) ? "nope" : result.Variant_oc_text2,
                    Unit_image = string.IsNullOrEmpty(result.Unit_image) ? "nope" : result.Unit_image,
                    Attachment_image = string.IsNullOrEmpty(result.Attachment_image) ? "nope" : result.Attachment_image,
                };

                // upstream parts: main volume flow uses part 08, the alternative one part 09
                var part08 = orderCode.GetPart("08");
                // Both upstream parts are fetched from the order code for every row, so the order
                // code must contain parts 08 and 09 whenever any row reaches this loop.
                var part09 = orderCode.GetPart("09");
                // Main rows read upstream options from part 08 and alternative rows from part 09.
                // Any V_alternative text that differs from the current translation of "ATU_V_main"
                // selects part 09.
                var upstreamPart = someSearchData.V_alternative == translationService.Translate("ATU_V_main") ? part08 : part09;

                // Options 01, 02, 05, 08, 09, 19 and 21 follow the chosen part, but they are
                // stored in the Oc_p08 fields either way.
                someSearchData.Oc_p08_o01 = SignatureText(upstreamPart, "01");
                someSearchData.Oc_p08_o02 = SignatureText(upstreamPart, "02");
                someSearchData.Oc_p08_o05 = SignatureText(upstreamPart, "05");
                someSearchData.Oc_p08_o08 = SignatureText(upstreamPart, "08");
                someSearchData.Oc_p08_o09 = SignatureText(upstreamPart, "09");
                someSearchData.Oc_p08_o19 = SignatureText(upstreamPart, "19");
                someSearchData.Oc_p08_o21 = SignatureText(upstreamPart, "21");

                // Options 03, 04, 10, 16, 17, 18 and 20 always come from part 08, so main and
                // alternative rows share them.
                someSearchData.Oc_p08_o03 = SignatureText(part08, "03");
                someSearchData.Oc_p08_o04 = SignatureText(part08, "04");
                someSearchData.Oc_p08_o10 = SignatureText(part08, "10");
                someSearchData.Oc_p08_o16 = SignatureText(part08, "16");
                someSearchData.Oc_p08_o17 = SignatureText(part08, "17");
                someSearchData.Oc_p08_o18 = SignatureText(part08, "18");
                someSearchData.Oc_p08_o20 = SignatureText(part08, "20");

                // typesResultList keeps insertion order. The sort below works on a copy for the
                // table and does not reorder this list.
                typesResultList.Add(someSearchData);
            } // END_FOREACH

            // The table is ordered by Type first, then Oc_p01_o01, then Oc_p02_o01 descending,
            // then Oc_p02_o02, Oc_p02_o03 and V_alternative. The stable sort lets each earlier
            // OrderBy act as a tie-breaker for the later ones.
            var typesResultListTab = typesResultList.OrderBy(result => result.V_alternative)
                                                    .OrderBy(result => result.Oc_p02_o03)
                                                    .OrderBy(result => result.Oc_p02_o02)
                                                    .OrderByDescending(result => result.Oc_p02_o01)
                                                    .OrderBy(result => result.Oc_p01_o01)
                                                    .OrderBy(result => result.Type)
                                                    .ToTable();

            // save 'resultsTemp' to previous saved 'resultList'
            resultTempSaved = resultsTemp.ToList();

            // for debugging
            Log.Debug(" ---------- resultsTemp ----------");
            // resultTempSaved is filled just above by another full enumeration of resultsTemp, so
            // its count equals the number of joined rows. It holds new ResultData instances.
            Log.Debug("        number of resultsTemp rows => '" + resultTempSaved.Count + "'");

            // Closing separator for the resultsTemp section of the log.
            Log.Debug(" ---------------------------------------------------------------------------------------------- ");

            // The acoustic step starts only when at least one row survived all joins and filters.
            // With no rows, the empty table is returned and no calculation is started.
            if (typesResultListTab.Rows.Count > 0)
            {
                // Now begin the asynchronous Task for acoustic calculation.
                Log.Debug(" Start asynchronous calculation ----------");
                // The wizard passes itself to the acoustic calculation. This method neither awaits
                // nor keeps the call's result, and goes on to return the table built so far.
                DoAsynchronousAcousticCalculation(this);
            }

            // These three calls evaluate the prepared data and both deferred queries once more.
            // Their tables are not kept.
            _search1Data2calculate.ToTable();
            resultsTemp.ToTable();
            unitVariantsTemp.ToTable();

            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");
            // These lines mark in the log that the rows returned below carry no acoustic results
            // from the step started above.
            Log.Debug(" result table ready to display without acoustic calculation ");
            Log.Debug(" wait for calculation results ");
            Log.Debug(" xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx");

            Log.Debug(" typesResultListTab ");
            // Logs the sorted table that is about to be returned.
            ShowResults(typesResultListTab);
            // This count is taken from typesResultList and should equal the row count of the
            // returned table.
            Log.Debug("        number of not calculated result rows => '" + typesResultList.Count + "'");

            // The returned DataTable is a sorted copy of typesResultList. Later changes to that
            // list do not appear in it.
            return typesResultListTab;
        }
        #endregion // *** Methods ***
    }
}
