/*
 * Drives a product search wizard. It reads signatures from the wizard's current order code and
 * narrows candidate series and target options by intersecting lists one after another. It also
 * builds, for each part and option, the list of signatures still in play. CalculateUniqueItems
 * builds an order code for each search row, plus an optional silencer order code, creates the
 * product, writes targets into it and copies the resulting acoustic, pressure and velocity figures
 * back into the rows. A recursive walk through IterateOrderCode, IncreaseIndex and
 * SetCurrentSignature sets signature combinations on one shared order code, and
 * AddOrderCodeToResult stores each new combination that passes CheckRequirements. The
 * CancellationTokenSource is replaced on every calculation run, and StopCalculation cancels
 * whichever source is current.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

using NLog;

using CommonServiceLocator;

using CYSADEX.Business.Product;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;

using Tools.Interchange;

using BusinessObjects = CYSADEX.Business.Product.Objects;

namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// Each call to CalculateUniqueItems replaces _cts, so StopCalculation can only reach the most
    /// recent run on an instance.
    /// </summary>
    public sealed class ProductWizardHelper
    {
        private static readonly Logger Log = LogManager.GetLogger(typeof(ProductWizardHelper).FullName);

        private static readonly string LogTypeName = "ProductWizardHelper";

        /// <summary>
        /// Receives each cloned product that AddOrderCodeToResult adds to its own result
        /// dictionary, under the same key. Nothing in this class assigns it, so a caller must set
        /// it before that path runs.
        /// </summary>
        public ConcurrentDictionary<string, BusinessObjects.IProduct> TemporarilyResult { get; set; }

        private IOrderCode _currentWizardOrderCode;
        /// <summary>
        /// Holds the user's wizard choices. GetRelevantSignatures reads it for selection keys,
        /// CalculateUniqueItems reads part 60 from it, and CheckRequirements reads part 08 from it.
        /// </summary>
        public IOrderCode CurrentWizardOrderCode
        {
            get
            {
                return _currentWizardOrderCode;
            }

            set
            {
                _currentWizardOrderCode = value;
            }
        }

        /// <summary>
        /// Created at the start of CalculateUniqueItems and disposed at its end. StopCalculation
        /// cancels it.
        /// </summary>
        private CancellationTokenSource _cts;

        /// <summary>
        /// One instance is shared across runs. CalculateUniqueItems rewires its token and sets its
        /// parallelism on every run.
        /// </summary>
        private ParallelOptions _po = new ParallelOptions();

        /// <summary>
        /// Built once from the unit-system shortcut; SetTarget uses it to convert values.
        /// </summary>
        private readonly clsUnits _currentMetric;
        private readonly IProductFactory _productFactory;
        /// <summary>
        /// Set to true only when a run ends with an OperationCanceledException.
        /// </summary>
        private bool _stopTreatment;

        /// <summary>
        /// The unit system is read once here, so later settings changes do not reach this instance.
        /// CurrentWizardOrderCode is taken from the argument and may still be replaced through its property.
        /// </summary>
        public ProductWizardHelper(IOrderCode currentWizardOrderCode)
        {
            _currentWizardOrderCode = currentWizardOrderCode;
            // A failure to resolve the factory propagates out of the constructor.
            _productFactory = ServiceLocator.Current.GetInstance<IProductFactory>();
            // GetCurrentMetric falls back to "DE_lps" when the settings cannot be read.
            _currentMetric = new clsUnits(GetCurrentMetric());
        }
        /// <summary>
        /// Assigning a source before a run has no lasting effect, because CalculateUniqueItems
        /// overwrites it with a new one.
        /// </summary>
        public CancellationTokenSource Cts
        {
            get
            {
                return _cts;
            }

            set
            {
                _cts = value;
            }
        }
        /// <summary>
        /// Returns the shared options, so callers see the token and degree of parallelism set by
        /// the latest run.
        /// </summary>
        public ParallelOptions getParallelOptions
        {
            get
            {
                return _po;
            }
        }

        /// <summary>
        /// Walks the criteria in ascending SearchOrder. For each part and option found in the
        /// wizard order code, it collects the key of the current signature unless that key equals
        /// the row's OmitSignature. Example: row order 1 on part 01 option 00 picks "X" with
        /// OmitSignature "X", and row order 2 picks "A", so the result is ["A"]. Duplicates are
        /// kept.
        /// </summary>
        public List<string> GetRelevantSignatures(IEnumerable<ProductWizardSelectionCriteriaLegacy> selectionCriteriaData)
        {
            List<string> newSelectionCriteria = new List<string>();

            foreach (ProductWizardSelectionCriteriaLegacy s in selectionCriteriaData.OrderBy(k => k.SearchOrder))
            {
                var part = s.Part;
                var option = s.Option;
                bool omit = false;
                try
                {
                    // A missing part or option gives null here, and the row adds nothing.
                    var pickedOCs = CurrentWizardOrderCode.GetPart(part)?.GetOption(option);
                    if (pickedOCs != null)
                    {
                        var picked = pickedOCs.CurrentSignature.SignaturKey;
                        // A null current key makes Equals throw, and the empty catch below then
                        // drops that row silently.
                        if (!picked.Equals(s.OmitSignature) && !omit)
                        {
                            newSelectionCriteria.Add(picked);
                        }
                    }
                }
                catch (Exception)
                {
                }
            }

            return newSelectionCriteria;
        }

        /// <summary>
        /// Recursive from pointer to the end of relevantSignatures. Each step takes the non-empty
        /// Type values whose MyKey matches the signature at that index and intersects them with
        /// currentResult, which the ref parameter carries between steps. A step with no data leaves
        /// the result unchanged. Example: [S1,S2,S3] then [S2,S3,S4] then no data gives [S2,S3]. If
        /// index 0 yields nothing, the result stays empty, because later steps only intersect a
        /// non-empty list.
        /// </summary>
        public List<string> BuildSeriesIntersection(int pointer, List<string> relevantSignatures, IEnumerable<ProductWizardSearchTypesLegacy> searchTypes, ref List<string> currentResult)
        {
            // ElementAt throws when pointer is outside the list, so an empty relevantSignatures is
            // not allowed.
            var relevantSignature = relevantSignatures.ElementAt(pointer);
            var newData = searchTypes
                           .Where(x => x.MyKey.Equals(relevantSignature))
                           .ToList()
                           .Where(s => s.Type != string.Empty)
                           .Select(s => s.Type)
                           .ToList();

            if (newData.Count > 0 && currentResult.Count > 0)
            {
                // Intersect returns distinct values in newData's order, with duplicates removed.
                List<string> tmp = newData.Intersect(currentResult).ToList();
                currentResult = tmp;
            }
            else if (pointer == 0)
            {
                currentResult = newData;
            }

            if (pointer < relevantSignatures.Count - 1)
            {
                pointer++;
                // Recursion depth equals the number of signatures. The returned list is ignored
                // here because the ref parameter already holds the result.
                BuildSeriesIntersection(pointer, relevantSignatures, searchTypes, ref currentResult);
            }

            return currentResult;
        }
        /// <summary>
        /// Same scheme as BuildSeriesIntersection, applied to Option values of searchOptions keyed
        /// by the wizard signatures. An empty first step likewise leaves the result empty.
        /// </summary>
        public List<string> BuildTargetSignatureIntersection(int pointer, List<string> relevantWizardsSignatures, IEnumerable<ProductWizardSearchOptionsLegacy> searchOptions, ref List<string> currentResult)
        {
            var relevantWizardsSignature = relevantWizardsSignatures.ElementAt(pointer);
            var newData = searchOptions
                          .Where(x => x.MyKey.Equals(relevantWizardsSignature))
                          .ToList()
                          .Where(s => s.Option != string.Empty)
                          .Select(s => s.Option)
                          .ToList();

            if (newData.Count > 0 && currentResult.Count > 0)
            {
                List<string> tmp = newData.Intersect(currentResult).ToList();
                currentResult = tmp;
            }
            else if (pointer == 0)
            {
                currentResult = newData;
            }

            if (pointer < relevantWizardsSignatures.Count - 1)
            {
                pointer++;
                BuildTargetSignatureIntersection(pointer, relevantWizardsSignatures, searchOptions, ref currentResult);
            }

            return currentResult;
        }
        /// <summary>
        /// For each part and option row, finds the distinct signature keys in searchOptions that
        /// point at that part and option. It keeps only the keys also present in selectionCriteria
        /// and intersects their Option lists. Example: keys K1 giving [a,b,c] and K2 giving
        /// [b,c,d], both selected, produce [b,c] under the key (Part, Option, ProductSubsegment).
        /// Rows whose intersection is empty are left out.
        /// </summary>
        public List<SearchOCStructure> BuildTargetOCStructure(List<string> selectionCriteria, IEnumerable<ProductWizardSearchOCstructureLegacy> ocStructure, IEnumerable<ProductWizardSearchOptionsLegacy> searchOptions)
        {
            SearchOCStructure item = default(SearchOCStructure);
            List<SearchOCStructure> ocStructureList = new List<SearchOCStructure>();

            foreach (ProductWizardSearchOCstructureLegacy partOption in ocStructure)
            {
                List<string> relevantSignaturesFromOCstructure = searchOptions
                                                .Where(s => s.OC_part == partOption.Part && s.OC_option == partOption.Option)
                                                .Select(s => s.MyKey).Distinct().ToList();

                List<string> newSelectionCriteria = new List<string>();

                if (relevantSignaturesFromOCstructure.Count > 0)
                {
                    // A fresh copy of the criteria is made for every ocStructure row.
                    foreach (string newCriteria in selectionCriteria)
                    {
                        newSelectionCriteria.Add(newCriteria);
                    }
                    Dictionary<string, List<string>> helpDict = new Dictionary<string, List<string>>();

                    // Only keys that are both mapped to this part and option and selected take
                    // part in the intersection.
                    foreach (var searchOptionsKey in relevantSignaturesFromOCstructure.Where(s => newSelectionCriteria.Contains(s)))
                    {
                        List<string> relevantSignaturesFromSearchOptions = searchOptions
                                                        .Where(s => s.MyKey == searchOptionsKey && s.OC_part == partOption.Part && s.OC_option == partOption.Option)
                                                        .Select(s => s.Option).ToList();

                        // The keys come from Distinct above, so Add cannot hit a duplicate.
                        helpDict.Add(searchOptionsKey, relevantSignaturesFromSearchOptions);
                    }

                    if (helpDict.Count > 0)
                    {
                        // The first list seeds the result; intersecting it with itself in the
                        // first loop pass only removes duplicates.
                        KeyValuePair<string, List<string>> firstElement = helpDict.First();
                        List<string> result = firstElement.Value;

                        foreach (KeyValuePair<string, List<string>> entry in helpDict)
                        {
                            result = BuildTargetIntersection(result, entry.Value);
                        }

                        // The key carries ProductSubsegment, so the same part and option can
                        // appear once per ocStructure row.
                        Tuple<string, string, string> tuple = new Tuple<string, string, string>(partOption.Part, partOption.Option, partOption.ProductSubsegment);
                        item.Key = tuple;
                        item.RelevantSignatures = result;
                        if (item.RelevantSignatures.Count > 0)
                        {
                            ocStructureList.Add(item);
                        }
                    }
                }
            }

            return ocStructureList;
        }
        /// <summary>
        /// Returns the distinct elements of the first list that also occur in the second, in the
        /// first list's order. Both arguments must be non-null.
        /// </summary>
        public List<string> BuildTargetIntersection(List<string> relevantData1, List<string> relevantData2)
        {
            return relevantData1.Intersect(relevantData2).ToList();
        }
        [STAThread]
        internal List<SearchData> CalculateUniqueItems(List<SearchData> items2Calculate)
        {
            // Resolved on each call; used below to find the series row by its name.
            ISerieRepository rep = ServiceLocator.Current.GetInstance<ISerieRepository>();

            ConcurrentDictionary<string, BusinessObjects.IProduct> result = new ConcurrentDictionary<string, BusinessObjects.IProduct>();

            // A new source for every run; StopCalculation cancels this one through the field.
            _cts = new CancellationTokenSource();
            BusinessObjects.ITechnicalProperty velocityTA, Air_LwTA, Air_LpTA, Case_LwTA, Case_LpTA, Dp_st_minTA;

            List<SearchData> result2 = new List<SearchData>();

            // Divisor for the part 60 option 15 value below. It is 249088.90833333 when the
            // wizard's option 17 signature value is "in_wg", otherwise 1. A missing part or option
            // throws here, before any row is processed.
            double corrammdGasConstant = CurrentWizardOrderCode.GetPart("60").GetOption("17").CurrentSignature.GetValue<string>() == "in_wg" ? 249088.90833333 : 1;

            Log.Debug($" calculation start for ");
            int ix = 0;
            Log.Debug("  <<<<<<<<<<  get all order codes to calculate start  >>>>>>>>>>>>>>");
            List<Tuple<SearchData, IOrderCode, IOrderCode>> orderCodes = new List<Tuple<SearchData, IOrderCode, IOrderCode>>();
            // Ties the shared options to this run's token. The two loops below run sequentially
            // and check only this token.
            _po.CancellationToken = _cts.Token;
            _po.MaxDegreeOfParallelism = Environment.ProcessorCount;
            // The thread id is captured for the log lines only.
            ix = Thread.CurrentThread.ManagedThreadId;

            try
            {
                // Phase one: build an order code for every search row, and a silencer order code
                // where the row has one.
                foreach (SearchData item in items2Calculate)
                {
                    // The order code is looked up by the row's Type. The option setters below use
                    // ?., so options a series lacks are skipped, but a missing part throws and
                    // leaves the method through the finally block.
                    IOrderCode ordercode = OCService.GetInstance().GetOrdercode(item.Type, true, true, false).CloneDataContract<IOrderCode>();
                    ordercode.GetPart("01").GetOption("00")?.SetCurrent(item.Oc_p01_o00);
                    ordercode.GetPart("01").GetOption("01")?.SetCurrent(item.Oc_p01_o01);
                    ordercode.GetPart("02").GetOption("01")?.SetCurrent(item.Oc_p02_o01);
                    ordercode.GetPart("02").GetOption("02")?.SetCurrent(item.Oc_p02_o02);
                    ordercode.GetPart("02").GetOption("03")?.SetCurrent(item.Oc_p02_o03);
                    ordercode.GetPart("04").GetOption("01")?.SetCurrent(item.Oc_p04_o01);
                    // Vmin and Vmax go into part 08 options 01 and 02 as signature values rather
                    // than signature keys.
                    ordercode.GetPart("08").GetOption("01")?.SetCurrentSignatureValue(item.Vmin, true);
                    ordercode.GetPart("08").GetOption("02")?.SetCurrentSignatureValue(item.Vmax, true);

                    IOrderCode ss = null;

                    // A Silencer_serie_id of 0 means the row has no silencer, and ss stays null.
                    if (item.Silencer_serie_id != 0)
                    {

                        // Any failure here is swallowed. If it fails in GetOrdercode, ss stays
                        // null and the silencer is not calculated. A later failure also resets ss
                        // to null.
                        try
                        {
                            ss = OCService.GetInstance().GetOrdercode(item.Silencer_serie_id).CloneDataContract<IOrderCode>();
                            if (item.Oc2_p01_o01 != null)
                            {
                                ss.GetPart("01").GetOption("01")?.SetCurrent(item.Oc2_p01_o01);
                            }
                            ss.GetPart("02").GetOption("01")?.SetCurrent(item.Oc2_p02_o01);
                            if (item.Oc2_p02_o02 != null)
                            {
                                ss.GetPart("02").GetOption("02")?.SetCurrent(item.Oc2_p02_o02);
                            }
                            if (item.Oc2_p02_o03 != null)
                            {
                                ss.GetPart("02").GetOption("03")?.SetCurrent(item.Oc2_p02_o03);
                            }
                            if (item.Oc2_p02_o04 != null)
                            {
                                ss.GetPart("02").GetOption("04")?.SetCurrent(item.Oc2_p02_o04);
                            }
                            // A value of "nope" is treated like null and leaves option 03 at its
                            // default.
                            if (item.Oc2_p03_o01 != null && item.Oc2_p03_o01 != "nope")
                            {
                                ss.GetPart("03").GetOption("01")?.SetCurrent(item.Oc2_p03_o01);
                            }
                            if (item.Oc2_p04_o01 != null)
                            {
                                // Only part 04 is null-checked here, so a silencer series without
                                // it is tolerated.
                                ss.GetPart("04")?.GetOption("01")?.SetCurrent(item.Oc2_p04_o01);
                            }
                        }
                        catch (Exception)
                        {
                            ss = null;
                        }
                    }

                    // Item3 is null when there is no silencer or when building it failed.
                    orderCodes.Add(new Tuple<SearchData, IOrderCode, IOrderCode>(item, ordercode, ss));
                    Log.Debug($" got ordercode to calculate => '{ordercode.CurrentPresentation}'");
                    // A cancel only stops gathering. The rows already gathered are still
                    // calculated in phase two, which does not check the token.
                    if (_po.CancellationToken.IsCancellationRequested)
                    {
                        break;
                    }
                }

                Log.Debug($" <<<<<<<<<<  get all order codes to calculate ready >>>>>>>>>>>>>>");
                // Phase two: create each product, write its targets and read its results back into
                // the row.
                foreach (Tuple<SearchData, IOrderCode, IOrderCode> o in orderCodes)
                {
                    Log.Debug($" thread = '{ix}' serie  = '{o.Item2.CurrentPresentation}'  will be calculated");
                    // First throws InvalidOperationException if no series row matches the row's
                    // Type, and that exception is not caught here.
                    SerieLegacy serie = rep.Where(new EqualCondition(SerieLegacy.Column.Serie, o.Item1.Type)).First();
                    // Every product is created in the CGS unit system, whatever unit system the
                    // wizard uses.
                    BusinessObjects.IProduct product = _productFactory.GetProduct(serie.SerieID, null, CYSADEXSystemOfUnits.CGS);
                    // The product is put into the Calculating state while its order code and
                    // targets are written, then returned to Pending.
                    product.SetCalculationState(BusinessObjects.CalculationState.Calculating);
                    product.Ordercode = o.Item2;

                    CurrentWizardOrderCode.GetPart("08");

                    double metricConversionFactor = 1;

                    // The cast to the concrete Product class throws if the factory returns another
                    // IProduct implementation. Unknown unit systems use a factor of 1.
                    switch (((BusinessObjects.Product)product).ProductUnitSystem)
                    {
                        case "SI_with_Meter3PerHour":
                            metricConversionFactor = 3.6;
                            break;
                        case "Imperial":
                            metricConversionFactor = 2.1188800032893;
                            break;
                        default:
                            metricConversionFactor = 1;
                            break;
                    }

                    double lpa = o.Item1.V_acoust;
                    // Parsed with the current culture. Example: "500" with "in_wg" gives 500 /
                    // 249088.90833333 ≈ 0.0020073; without "in_wg" it gives 500.
                    double cDetail = (double.Parse(CurrentWizardOrderCode.GetPart("60").GetOption("15").CurrentSignature.GetValue<string>()) / corrammdGasConstant);

                    BusinessObjects.ITechnicalProperty lwtaProduct60 = null;
                    // Target properties are found by fixed ids. If an id is absent, the out value
                    // stays null and SetTarget cannot write it.
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out lwtaProduct60);
                    // The row's V_acoust is divided by the unit factor before conversion. Example:
                    // 36 with "SI_with_Meter3PerHour" gives 36 / 3.6 = 10.
                    SetTarget(lpa / metricConversionFactor, clsUnits.eUnit.Celsius, lwtaProduct60);

                    BusinessObjects.ITechnicalProperty cdetailTarget60 = null;
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"), out cdetailTarget60);
                    SetTarget(cDetail, clsUnits.eUnit.EVA_c_Detail, cdetailTarget60);

                    product.SetCalculationState(BusinessObjects.CalculationState.Pending);

                    if (o.Item3 != null)
                    {
                        // The silencer becomes its own product on its silencer series and receives
                        // the same acoustic target as the main product.
                        BusinessObjects.IProduct q_p = _productFactory.GetProduct(o.Item1.Silencer_serie_id, null, CYSADEXSystemOfUnits.CGS);
                        q_p.SetCalculationState(BusinessObjects.CalculationState.Calculating);
                        q_p.Ordercode = o.Item3;
                        Guid groupId = o.Item1.Silencer_group_id;
                        Guid accessoryId = o.Item1.Silencer_id;
                        // Quantity factor 1; the accessory data carries the silencer's order code
                        // presentation and its state.
                        AccessorySelectionData accSelData = CreateAccessorySelectionData(groupId, accessoryId, o.Item3, 1);

                        BusinessObjects.ITechnicalProperty lwtaAccessory60 = null;
                        q_p.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out lwtaAccessory60);
                        SetTarget(lpa / metricConversionFactor, clsUnits.eUnit.Celsius, lwtaAccessory60);

                        q_p.SetCalculationState(BusinessObjects.CalculationState.Pending);

                        // The silencer is attached to the main product only after its own target
                        // has been written and its state reset to Pending.
                        product.AddOrUpdateAccessory(accSelData, q_p, false);
                    }
                    // Result properties are read by fixed ids after all targets are set; each one
                    // must exist, or the reads below throw.
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-2002-200000015938"), out Air_LwTA);
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), out Air_LpTA);
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("1fa25004-9d06-4491-97e3-6f210aae0620"), out Case_LwTA);
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), out Case_LpTA);
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("efc69561-793f-477d-8460-2af4629414da"), out Dp_st_minTA);
                    product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0"), out velocityTA);

                    // Display values listed here count as "no data" and are stored as -0.
                    string[] noData = { "n.V", "n.V.", "N.A.", "N / D.", "selon accord", "Nie dotyczy", "недоступно" };

                    // A display value starting with "<" uses the numeric Value rounded to 0
                    // decimals, so "<20" with 19.6 gives 20. A "no data" marker gives -0. Any
                    // other text is parsed with the current culture and throws FormatException if
                    // it is not a number. The same rule applies to the next four lines.
                    o.Item1.Air_Lw = Air_LwTA.DisplayValue.StartsWith("<") ? Math.Round(Air_LwTA.Value, 0) : noData.Contains(Air_LwTA.DisplayValue) ? -0d : double.Parse(Air_LwTA.DisplayValue);
                    o.Item1.Air_Lp = Air_LpTA.DisplayValue.StartsWith("<") ? Math.Round(Air_LpTA.Value, 0) : noData.Contains(Air_LpTA.DisplayValue) ? -0d : double.Parse(Air_LpTA.DisplayValue);
                    o.Item1.Case_Lw = Case_LwTA.DisplayValue.StartsWith("<") ? Math.Round(Case_LwTA.Value, 0) : noData.Contains(Case_LwTA.DisplayValue) ? -0d : double.Parse(Case_LwTA.DisplayValue);
                    o.Item1.Case_Lp = Case_LpTA.DisplayValue.StartsWith("<") ? Math.Round(Case_LpTA.Value, 0) : noData.Contains(Case_LpTA.DisplayValue) ? -0d : double.Parse(Case_LpTA.DisplayValue);
                    o.Item1.Dp_st_min = Dp_st_minTA.DisplayValue.StartsWith("<") ? Math.Round(Dp_st_minTA.Value, 0) : noData.Contains(Dp_st_minTA.DisplayValue) ? -0d : double.Parse(Dp_st_minTA.DisplayValue);
                    // Velocity ignores the display text and always uses Value rounded to 2
                    // decimals.
                    o.Item1.Velocity = Math.Round(velocityTA.Value, 2);

                    // The input rows are updated in place and returned. Rows not gathered in phase
                    // one are missing from the result.
                    result2.Add(o.Item1);

                    Log.Debug($" > serie  = '{o.Item2.CurrentPresentation}'  has been calculated");

                    // The log shows the first accessory's order code when a silencer was attached.
                    // The int casts truncate the values for display only.
                    if (o.Item3 != null && product.Accessories.Count > 0)
                    {
                        Log.Debug($" with silencers  = '{product.Accessories.FirstOrDefault().Value.Ordercode.CurrentPresentation}' | '{string.Format("Air_Lw:{0}", (int)o.Item1.Air_Lw)}'| '{string.Format("Air_Lp:{0}", (int)o.Item1.Air_Lp)}'| '{string.Format("Case_Lp:{0}", (int)o.Item1.Case_Lp)}'] '{string.Format("Case_Lw:{0}", (int)o.Item1.Case_Lw)}'| '{string.Format("DP_st_min:{0}", (int)o.Item1.Dp_st_min)}'");
                    }
                    else
                    {
                        Log.Debug($" without silencers  = '{product.Ordercode.CurrentPresentation}' | '{string.Format("Air_Lw:{0}", (int)o.Item1.Air_Lw)}'| '{string.Format("Air_Lp:{0}", (int)o.Item1.Air_Lp)}'| '{string.Format("Case_Lp:{0}", (int)o.Item1.Case_Lp)}'] '{string.Format("Case_Lw:{0}", (int)o.Item1.Case_Lw)}'| '{string.Format("DP_st_min:{0}", (int)o.Item1.Dp_st_min)}'");
                    }
                }
            }
            catch (OperationCanceledException ex)
            {
                _stopTreatment = true;
                Log.Debug($" thread = '{ix}' stopped. Message: '{ex.Message}' ");
            }
            finally
            {
                Log.Debug(" calculation FINALLY DISPOSED ");
                _cts.Dispose();
            }
            _cts?.Dispose();
            ix = Thread.CurrentThread.ManagedThreadId;
            Log.Debug($" thread = '{ix}' ready ");

            return result2;
        }
        /// <summary>
        /// Depth-first walk over partOptionVariance starting at currentPartOption, mutating the one
        /// shared order code. For each relevant signature the option offers, it sets that signature
        /// as current and moves to the next entry through IncreaseIndex. Past the last entry, the
        /// combination is stored. Example: entries with 2 and 3 signatures give up to 6 leaf
        /// visits. If currentPartOption is not in the list, IndexOf returns -1 and the walk
        /// continues at entry 0.
        /// </summary>
        private bool IterateOrderCode(bool endOfOrderCodeReached, List<SearchOCStructure> partOptionVariance, SearchOCStructure currentPartOption, ConcurrentDictionary<string, BusinessObjects.IProduct> result, IOrderCode ordercode, BusinessObjects.IProduct business)
        {
            IOrderCodePart part = null;
            IOrderCodeOption option = null;
            int index = partOptionVariance.IndexOf(currentPartOption);

            if (index < partOptionVariance.Count)
            {
                part = ordercode.GetPart(currentPartOption.Key.Item1);
                if (part != null)
                {
                    option = part.GetOption(currentPartOption.Key.Item2);
                }

                if (part != null && option != null)
                {
                    foreach (string signature in currentPartOption.RelevantSignatures)
                    {
                        // The option is fetched again for each signature, so a change made deeper
                        // in the walk is seen here.
                        IOrderCodeOption option2 = ordercode.GetPart(currentPartOption.Key.Item1)?.GetOption(currentPartOption.Key.Item2);

                        // A signature this option does not offer is not set, but the walk still
                        // continues with the option's previous current signature.
                        if (option2?.GetSignatures().FirstOrDefault(x => x.SignaturKey == signature) != null)
                        {
                            SetCurrentSignature(currentPartOption, result, ordercode, signature, endOfOrderCodeReached, business);
                            IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached, business);
                        }
                        else
                        {
                            IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached, business);
                        }
                    }
                }
                else
                {
                    // A part or option missing from this order code is skipped, and the walk moves
                    // on to the next entry.
                    IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached, business);
                }
            }

            else
            {
                foreach (string signature in currentPartOption.RelevantSignatures)
                {
                    SetCurrentSignature(currentPartOption, result, ordercode, signature, endOfOrderCodeReached, business);
                }
            }

            return endOfOrderCodeReached;
        }

        /// <summary>
        /// Recurses to the next entry while one remains. At the last entry it stores the order code
        /// as built so far; returns true when it moved on, false when it stored.
        /// </summary>
        private bool IncreaseIndex(List<SearchOCStructure> partOptionVariance, ConcurrentDictionary<string, BusinessObjects.IProduct> result, IOrderCode ordercode, int index, bool endOfOrderCodeReached, BusinessObjects.IProduct business)
        {

            if (index < partOptionVariance.Count - 1)
            {
                SearchOCStructure nextPartOption = partOptionVariance[index + 1];
                IterateOrderCode(endOfOrderCodeReached, partOptionVariance, nextPartOption, result, ordercode, business);
                return true;
            }
            else
            {
                endOfOrderCodeReached = true;
                AddOrderCodeToResult(result, ordercode, endOfOrderCodeReached, business);
                return false;
            }
        }
        /// <summary>
        /// Sets the signature only when both the option and that signature are in the Enable state.
        /// Otherwise the current signature is left as it was. Any exception is swallowed, so a
        /// failed set ends silently and the walk goes on.
        /// </summary>
        private void SetCurrentSignature(SearchOCStructure currentPartOption, ConcurrentDictionary<string, BusinessObjects.IProduct> result, IOrderCode ordercode, string signature, bool endOfOrderCodeReached, BusinessObjects.IProduct business)
        {
            try
            {
                IOrderCodeOption option = ordercode.GetPart(currentPartOption.Key.Item1)?.GetOption(currentPartOption.Key.Item2);
                var access = option?.GetSignature(signature)?.State;

                if (option != null && option.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable && access == CYSADEX.Core.Model.Enumeration.AccessStateSignature.Enable)
                {
                    option.SetCurrent(signature);

                    // With the end flag already true, each signature set here is stored at once as
                    // its own combination.
                    if (endOfOrderCodeReached)
                    {
                        AddOrderCodeToResult(result, ordercode, endOfOrderCodeReached, business);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Keys the result on the unmodified presentation, so a combination already stored is not
        /// checked or cloned again. CheckRequirements may change business before it is cloned.
        /// TryAdd guards against a concurrent add under the same key. Returns the product stored
        /// earlier, or null when the combination was newly added or rejected.
        /// </summary>
        private BusinessObjects.IProduct AddOrderCodeToResult(ConcurrentDictionary<string, BusinessObjects.IProduct> result, IOrderCode ordercode, bool endOfOrderCodeReached, BusinessObjects.IProduct business)
        {
            result.TryGetValue(ordercode.CurrentPresentationUnmodified, out BusinessObjects.IProduct initialProduct);

            if (initialProduct == null && CheckRequirements(ordercode, business))
            {
                BusinessObjects.IProduct clonedProduct = _productFactory.GetClonedProduct(business);

                // TemporarilyResult only receives entries that actually entered result.
                if (result.TryAdd(ordercode.CurrentPresentationUnmodified, clonedProduct))
                {
                    TemporarilyResult.TryAdd(ordercode.CurrentPresentationUnmodified, clonedProduct);
                    int ix = Thread.CurrentThread.ManagedThreadId;
                    Log.Debug($" thread = '{ix}' added OC  = '{ordercode.CurrentPresentationUnmodified}'");
                }
            }

            return initialProduct;
        }
        /// <summary>
        /// Describes a single accessory under the fixed product id; the order code state is taken
        /// from OCService.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            return new AccessorySelectionData()
            {
                Id = BusinessObjects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode, null),
                QuantityFactor = quantityFactor
            };
        }
        /// <summary>
        /// Range mode: wizard part 08 options 01 and 02 and the candidate's options 01 and 02 must
        /// all be Enable. The candidate is accepted when wizard 01 ≥ the candidate's 01 Range.Min,
        /// wizard 02 ≤ its 02 Range.Max, and the candidate's part 08 is Enable. Example: wizard
        /// 200..800 against 100..1000 passes; wizard 50 fails. Single mode uses option 09 alone. In
        /// all other cases the result is false.
        /// </summary>
        private bool CheckRequirements(IOrderCode ordercode, BusinessObjects.IProduct business)
        {
            bool ret = false;
            IOrderCodePart p08 = CurrentWizardOrderCode.GetPart("08");
            IOrderCodePart p08newSerie = ordercode.GetPart("08");

            IOrderCodeOption o01 = p08.GetOption("01");
            IOrderCodeOption o02 = p08.GetOption("02");

            // in case of range selection
            if (o01.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable && o02.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable)
            {
                IOrderCodeOption o01A = p08newSerie.GetOption("01");
                IOrderCodeOption o02A = p08newSerie.GetOption("02");

                // If the candidate lacks either option, or either is disabled, range mode returns
                // false.
                if (o01A != null && o01A.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable && o02A != null && o02A.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable)
                {
                    var app = business;

                    double metricConvertionAcceleration = (app as BusinessObjects.Product).ProductUnitSystem == "SI_with_Meter3PerHour" ? 3.6 : (app as BusinessObjects.Product).ProductUnitSystem == "Imperial" ? 2.1188800032893 : 1;
                    // Both values are parsed before the range test, so an unparsable presentation
                    // throws even for a candidate that would be rejected.
                    double velocity = double.Parse(p08.GetOption("02").CurrentPresentation);
                    double lpAz = double.Parse(p08.GetOption("41").CurrentPresentation);

                    // int.Parse throws for a decimal presentation such as "200.5".
                    int currentOption01 = int.Parse(o01.CurrentPresentation);
                    int currentOption02 = int.Parse(o02.CurrentPresentation);

                    double targetOption01Range = o01A.Range.Min;
                    double targetOption02Range = o02A.Range.Max;

                    bool selectionInRanges = currentOption01 >= targetOption01Range && currentOption02 <= targetOption02Range && p08newSerie.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable;

                    ret = selectionInRanges;

                    if (selectionInRanges)
                    {
                        // On acceptance, business is changed in place: it takes the candidate
                        // order code, the candidate's 01 and 02 take the wizard's values, and the
                        // targets are written into it.
                        app.SetCalculationState(BusinessObjects.CalculationState.Calculating);
                        app.Ordercode = ordercode;
                        o01A.SetCurrentSignatureValue(o01.CurrentPresentation, true);
                        o02A.SetCurrentSignatureValue(o02.CurrentPresentation, true);

                        BusinessObjects.ITechnicalProperty velocityTarget60 = null;
                        app.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out velocityTarget60);
                        SetTarget(velocity / metricConvertionAcceleration, clsUnits.eUnit.Celsius, velocityTarget60);

                        BusinessObjects.ITechnicalProperty lpAzTarget60 = null;
                        app.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"), out lpAzTarget60);
                        SetTarget(lpAz, clsUnits.eUnit.EVA_c_Detail, lpAzTarget60);
                        app.SetCalculationState(BusinessObjects.CalculationState.Pending);
                    }
                }
            }
            // in case of single selection
            else if (p08.GetOption("09").AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Enable)
            {
                // Single mode: option 09 must fall between the candidate's option 01 minimum and
                // option 02 maximum. Example: 500 within 100..1000 passes. These two options are
                // not null-checked here.
                int currentOption09 = int.Parse(p08.GetOption("09").CurrentPresentation);

                IOrderCodeOption o01A = p08newSerie.GetOption("01");
                IOrderCodeOption o02A = p08newSerie.GetOption("02");

                double targetOption01Range = o01A.Range.Min;
                double targetOption02Range = o02A.Range.Max;


                bool selectionInRanges = currentOption09 >= targetOption01Range && currentOption09 <= targetOption02Range;

                ret = selectionInRanges;

                if (selectionInRanges)
                {
                    // The accepted value is copied into the candidate's option 09 if that option
                    // exists.
                    p08newSerie.GetOption("09")?.SetCurrentSignatureValue((double)currentOption09, true);
                }
            }
            return ret;
        }
        /// <summary>
        /// A source unit whose numeric value is -1 is written unconverted; any other unit goes
        /// through _currentMetric. The property must be a non-null TechnicalProperty, because the
        /// value is written through that cast.
        /// </summary>
        public void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, BusinessObjects.ITechnicalProperty targetProperty)
        {
            ((BusinessObjects.TechnicalProperty)targetProperty).Value = ((int)sourceUnit == -1 ? sourceValue : _currentMetric.Value(sourceValue, sourceUnit));

        }
        /// <summary>
        /// Reads the unit-system shortcut from the unsaved settings, so choices not yet saved
        /// already apply. Any failure gives the "DE_lps" default.
        /// </summary>
        protected string GetCurrentMetric()
        {
            string metric = "DE_lps";

            try
            {

                metric = ServiceLocator.Current.GetInstance<ISettingsService>().GetUnsavedSettings<SettingsUnitsData>(null).SystemOfUnitsShortCut;

            }
            catch (Exception)
            {
                metric = "DE_lps";
            }

            return metric;
        }

        public void StopCalculation()
        {
            // The field is copied first, so the null check and the Cancel call act on the same
            // source even if a new run replaces _cts meanwhile.
            CancellationTokenSource cts = _cts;
            if (cts == null)
            {
                return;
            }
            try
            {
                Log.Debug($" StopCalculation requested _cts.IsCalculationRequested = '{cts.IsCancellationRequested}' /_cts.Token.CanBeCanceled = '{cts.Token.CanBeCanceled}'");
                // Cancel on a source that is already disposed throws ObjectDisposedException,
                // which is ignored below. A running CalculateUniqueItems sees the cancel only in
                // its phase-one token check.
                cts.Cancel();
                Log.Debug($" StopCalculation was introduced _cts.IsCalculationRequested = '{cts.IsCancellationRequested}' /_cts.Token.CanBeCanceled = '{cts.Token.CanBeCanceled}'");
            }
            catch (ObjectDisposedException)
            {
            }
            // The source is disposed whether or not Cancel succeeded.
            cts.Dispose();
        }
    }
}
