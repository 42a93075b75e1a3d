/*
 * Narrows a product wizard's selections down to matching product series and order code signatures,
 * and calculates series, with an optional silencer, to read four technical property values per
 * item. The selections in the wizard order code feed GetRelevantSignatures, whose ordered keys
 * drive the recursive BuildSeriesIntersection and BuildTargetSignatureIntersection, while
 * BuildTargetOCStructure yields one signature set per part and option. IterateOrderCode and
 * IncreaseIndex walk those sets recursively over a single order code instance, and a combination
 * that reaches AddOrderCodeToResult and passes CheckRequirements is cloned into the result
 * dictionaries. CalculateUniqueItems configures order codes from SearchData items, sets flow and
 * pressure targets through SetTarget, and writes the read values back onto the items. A shared
 * CancellationTokenSource, replaced per calculation and cancelled by StopCalculation, carries stop
 * requests.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using NLog;
using Tools.Interchange;

namespace CYSADEX.ProductWizard
{
    public class ProductWizardHelper
    {
        private static readonly Logger Log = LogManager.GetLogger(typeof(ProductWizardHelper).FullName);
        private static readonly string LogTypeName = "ProductWizardHelper";

        /// <summary>
        /// Holds the wizard's selections; GetRelevantSignatures reads it, CalculateUniqueItems
        /// reads part 60 option 15, and CheckRequirements reads part 08, and this class only
        /// assigns it in the constructor and the public setter.
        /// </summary>
        private IOrderCode _currentWizardOrderCode;
        /// <summary>
        /// Each CalculateUniqueItems call replaces this source and disposes it when it finishes, so
        /// StopCalculation can only cancel a calculation that is still running.
        /// </summary>
        private CancellationTokenSource _cts;


        /// <summary>
        /// Receives every order code that AddOrderCodeToResult accepts, keyed by its unmodified
        /// presentation; it must be assigned before iteration runs, because AddOrderCodeToResult
        /// adds to it without a null check.
        /// </summary>
        private ConcurrentDictionary<string, IProduct> _temporarilyResult;
        /// <summary>
        /// Unit converter created once from the unit system setting; SetTarget converts through it,
        /// so a settings change after construction does not reach an existing helper.
        /// </summary>
        private readonly clsUnits _currentMetric;
        /// <summary>
        /// Set to true only when CalculateUniqueItems catches an OperationCanceledException.
        /// </summary>
        private bool _stopTreatment;
        /// <summary>
        /// Single options instance; CalculateUniqueItems points its token at the newest source and
        /// its parallelism at the processor count, and getParallelOptions exposes this same
        /// instance.
        /// </summary>
        private ParallelOptions _po = new ParallelOptions();
        public ConcurrentDictionary<string, IProduct> TemporarilyResult { get=> _temporarilyResult;
            set
            {
                _temporarilyResult = value;
            }
        }
        public IOrderCode CurrentWizardOrderCode { get
            {
               return _currentWizardOrderCode;
            }

            set { _currentWizardOrderCode = value;}
        }
   
        /// <summary>
        /// The constructor argument is stored as CurrentWizardOrderCode.
        /// </summary>
        public ProductWizardHelper(IOrderCode currentWizardOrderCode)
        {
            _currentWizardOrderCode = currentWizardOrderCode;
            // The metric is read while constructing, so GetCurrentMetric's fallback applies
            // whenever the settings service cannot be resolved at that moment.
            _currentMetric = new clsUnits(GetCurrentMetric());
        }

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
        public ParallelOptions  getParallelOptions
        {
            get { return _po; }
        }
        /// <summary>
        /// Collects the current signature key of each wizard option named by a criterion, in
        /// SearchOrder order; the returned list is the key sequence that the intersection builders
        /// below walk by index.
        /// </summary>
        public List<string> GetRelevantSignatures(IEnumerable<ProductWizardSelectionCriteriaLegacy> selectionCriteriaData)
        {
            List<string> currentSignature = new List<string>();

            // Order matters, because the later intersections start from the first key's values.
            foreach (var selectionCriteria in selectionCriteriaData.OrderBy(k => k.SearchOrder))
            {
                var partNr = selectionCriteria.Part;
                var optionNr = selectionCriteria.Option;

                var skipOcPart = false;

                // Any exception for one criterion, such as a null CurrentSignature, drops only
                // that criterion and the loop continues.
                try
                {
                    // A missing part or option yields null, so that criterion adds nothing.
                    var ocPartOption = CurrentWizardOrderCode.GetPart(partNr)?.GetOption(optionNr);
                    if (ocPartOption != null)
                    {

                        // A locked option still has its signature read, but the add below is
                        // skipped for it.
                        if (ocPartOption.AccessState == AccessState.LockForGeneration)
                        {
                            skipOcPart = true;
                        }

                        // Duplicate keys are kept; a key is left out only when it equals the
                        // criterion's OmitSignature or its option is locked.
                        var signature = ocPartOption.CurrentSignature.SignaturKey;

                        if (!signature.Equals(selectionCriteria.OmitSignature) && !skipOcPart)
                        {
                            currentSignature.Add(signature);
                        }
                    }
                }
                catch
                {
                }
            }

            return currentSignature;
        }

        /// <summary>
        /// Intersects, key by key, the series types listed for each relevant signature. Example:
        /// keys [A,B,C] with A→{S1,S2,S3}, B→{S2,S3}, C→{} gives {S2,S3}, because a key with no
        /// types leaves the result unchanged instead of emptying it.
        /// </summary>
        public List<string> BuildSeriesIntersection(int pointer, List<string> relevantSignatures,
            IEnumerable<ProductWizardSearchTypesLegacy> searchTypes, ref List<string> currentResult)
        {
            // An empty key list throws here, so callers must pass at least one signature and a
            // pointer inside the list.
            var relevantSignature = relevantSignatures.ElementAt(pointer);
            // Entries with an empty Type are ignored, so a key that has only such entries counts
            // as having no series.
            var series = searchTypes.Where(x => x.MyKey.Equals(relevantSignature)).ToList().Where(s => s.Type != string.Empty)
                .Select(s => s.Type).ToList();

            // If the incoming result is already non-empty at pointer 0, the first key intersects
            // with it rather than replacing it; if the result becomes empty at a later step, it
            // stays empty.
            if (series.Count > 0 && currentResult.Count > 0)
            {
                var intersection = series.Intersect(currentResult).ToList();
                currentResult = intersection;
            }
            else if (pointer == 0)
            {
                currentResult = series;
            }


            // The recursive call's return value is ignored; the narrowed list reaches this frame
            // through the ref parameter, which is why currentResult must be passed by ref.
            if (pointer < relevantSignatures.Count - 1)
            {
                pointer++;
                BuildSeriesIntersection(pointer, relevantSignatures, searchTypes, ref currentResult);
            }

            return currentResult;
        }

        /// <summary>
        /// Same walk as BuildSeriesIntersection, but over search option values per key. Example:
        /// A→{o1,o2}, B→{o2} gives {o2}.
        /// </summary>
        public List<string> BuildTargetSignatureIntersection(int pointer, List<string> relevantWizardsSignatures,
            IEnumerable<ProductWizardSearchOptionsLegacy> searchOptions, ref List<string> currentResult)
        {
            var relevantWizardsSignature = relevantWizardsSignatures.ElementAt(pointer);
            var options = searchOptions.Where(x => x.MyKey.Equals(relevantWizardsSignature)).ToList()
                .Where(s => s.Option != string.Empty).Select(s => s.Option).ToList();

            if (options.Count > 0 && currentResult.Count > 0)
            {
                var intersection = options.Intersect(currentResult).ToList();
                currentResult = intersection;
            }
            else if (pointer == 0)
            {
                currentResult = options;
            }


            if (pointer < relevantWizardsSignatures.Count - 1)
            {
                pointer++;
                BuildTargetSignatureIntersection(pointer, relevantWizardsSignatures, searchOptions, ref currentResult);
            }

            return currentResult;
        }

        /// <summary>
        /// For each order code part and option, intersects the option lists of those search keys
        /// that appear in selectionCriteria and records the surviving signatures with a (part,
        /// option, subsegment) key; entries whose intersection is empty are dropped.
        /// </summary>
        public List<SearchOCStructure> BuildTargetOCStructure(List<string> selectionCriteria,
            IEnumerable<ProductWizardSearchOCstructureLegacy> ocStructure,
            IEnumerable<ProductWizardSearchOptionsLegacy> searchOptions)
        {
            SearchOCStructure structureSet = new SearchOCStructure();
            List<SearchOCStructure> allRelevantPartOptions = new List<SearchOCStructure>();
            foreach (var partOption in ocStructure)
            {
                // Distinct keeps each key once, so the dictionary Add below cannot meet a
                // duplicate key.
                var searchOptionsKeys = searchOptions
                    .Where(s => s.OC_part == partOption.Part && s.OC_option == partOption.Option)
                    .Select(s => s.MyKey).Distinct().ToList();

                List<string> newSelectionCriteria = new List<string>();

                // Part and options that no search option refers to are skipped entirely.
                if (searchOptionsKeys.Count > 0)
                {
                    foreach (var selection in selectionCriteria)
                    {
                        newSelectionCriteria.Add(selection);
                    }

                    Dictionary<string, List<string>> relevantSearchKeys = new Dictionary<string, List<string>>();

                    // Only keys that are also among the selection criteria take part in the
                    // intersection.
                    foreach (var searchOptionsKey in searchOptionsKeys.Where(s => newSelectionCriteria.Contains(s)))
                    {
                        var realtion = searchOptions
                            .Where(s =>
                                s.MyKey == searchOptionsKey &&
                                s.OC_part == partOption.Part &&
                                s.OC_option == partOption.Option)
                            .Select(
                                s => s.Option).ToList();

                        relevantSearchKeys.Add(searchOptionsKey, realtion);
                    }

                    if (relevantSearchKeys.Count > 0)
                    {
                        // Seeding with the first list means the first loop step intersects that
                        // list with itself, which only removes duplicates. Example: k1→[a,b,c],
                        // k2→[b,c,d] gives [b,c].
                        var firstSignature = relevantSearchKeys.First();
                        var relevantSignatures = firstSignature.Value;
                        foreach (var relevantSignatureData in relevantSearchKeys)
                        {
                            relevantSignatures = BuildTargetIntersection(relevantSignatures,
                                relevantSignatureData.Value);
                        }

                        // The key is read later as Item1 = part and Item2 = option by
                        // IterateOrderCode and SetCurrentSignature.
                        var myKey = new Tuple<string, string, string>(partOption.Part, partOption.Option,
                            partOption.ProductSubsegment);

                        structureSet.Key = myKey;
                        structureSet.RelevantSignatures = relevantSignatures;

                        if (structureSet.RelevantSignatures.Count > 0)
                        {
                            allRelevantPartOptions.Add(structureSet);
                        }
                    }
                }
            }

            allRelevantPartOptions.ToTable();

            return allRelevantPartOptions;
        }

        /// <summary>
        /// LINQ Intersect keeps the order of the first list and drops duplicates: [a,b,b,c] with
        /// [c,b] gives [b,c].
        /// </summary>
        public List<string> BuildTargetIntersection(List<string> relevantData1, List<string> relevantData2)
        {
            var result = relevantData1.Intersect(relevantData2).ToList();

            return result;
        }

        [System.STAThread]
       internal List<SearchData> CalculateUniqueItems(List<SearchData> items2Calculate)
       {
           // Used only to find a series id by name in the second pass.
           ISerieRepository serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();

           ITechnicalProperty airBasedLwa;
           ITechnicalProperty airBasedLp;
           ITechnicalProperty caseBasedLwa;
           ITechnicalProperty caseBasedLp;

           var result2 = new List<SearchData>();

            // A fresh source is created for each call, so a stop request made before this call has
            // no effect on it.
            _cts = new CancellationTokenSource();

            Log.Debug($" calculation start for ");
            
           //This is only for logging the current thread
            int myCurrentManagedThredId = 0;
            
            
            //START <Get all OrderCodes to be calculated>
            Log.Debug($"  <<<<<<<<<<  get all order codes to calculate start  >>>>>>>>>>>>>>");
            List<Tuple<SearchData, IOrderCode, IOrderCode>> data2Calculate =
                new List<Tuple<SearchData, IOrderCode, IOrderCode>>();
            // The options object shares this token, so StopCalculation on another thread is seen
            // through _po.
            _po.CancellationToken = _cts.Token;
            _po.MaxDegreeOfParallelism = Environment.ProcessorCount;
            
            
            myCurrentManagedThredId = Thread.CurrentThread.ManagedThreadId;
            try
            {
                foreach (var value in items2Calculate)
                {
                   items2Calculate.ToTable();
                    var serieOrderCode =  OCService.GetInstance().GetOrdercode(value.Type, true).CloneDataContract();
                    
                    // The ?. guards only the option; a series order code without part 01, 02, 04
                    // or 08 throws and ends the call.
                    serieOrderCode.GetPart("01").GetOption("00")?.SetCurrent(value.Oc_p01_o00);
                    serieOrderCode.GetPart("01").GetOption("01")?.SetCurrent(value.Oc_p01_o01);
                    serieOrderCode.GetPart("02").GetOption("01")?.SetCurrent(value.Oc_p02_o01);
                    serieOrderCode.GetPart("02").GetOption("02")?.SetCurrent(value.Oc_p02_o02);
                    serieOrderCode.GetPart("02").GetOption("03")?.SetCurrent(value.Oc_p02_o03);
                    serieOrderCode.GetPart("04").GetOption("01")?.SetCurrent(value.Oc_p04_o01);
                    // Part 08 options 01 and 02 take the item's Vmin and Vmax as signature values,
                    // not as signature keys.
                    serieOrderCode.GetPart("08").GetOption("01")?.SetCurrentSignatureValue(value.Vmin);
                    serieOrderCode.GetPart("08").GetOption("02")?.SetCurrentSignatureValue(value.Vmax);

                    items2Calculate.ToTable();

                    IOrderCode silencerOrderCode = null;
                   
                    // A silencer id of zero means the item is calculated without a silencer.
                    if (value.Silencer_serie_id != 0)
                    {
                        // Any failure while setting up the silencer is logged, and the item is
                        // calculated without the silencer.
                        try
                        {
                            silencerOrderCode = OCService.GetInstance()
                                .GetOrdercode(value.Silencer_serie_id).CloneDataContract();
                            if (value.Oc2_p01_o01 != null)
                            {
                                silencerOrderCode.GetPart("01").GetOption("01")?.SetCurrent(value.Oc2_p01_o01);
                            }


                            silencerOrderCode.GetPart("02").GetOption("01")?.SetCurrent(value.Oc2_p02_o01);
                            if (value.Oc2_p02_o02 != null)
                            {
                                silencerOrderCode.GetPart("02").GetOption("02")?.SetCurrent(value.Oc2_p02_o02);
                            }

                            if (value.Oc2_p02_o03 != null)
                            {
                                silencerOrderCode.GetPart("02").GetOption("03")?.SetCurrent(value.Oc2_p02_o03);
                            }

                            if (value.Oc2_p02_o04 != null)
                            {
                                silencerOrderCode.GetPart("02").GetOption("04")?.SetCurrent(value.Oc2_p02_o04);
                            }

                            // Besides null, the literal value "nope" also leaves this option
                            // untouched.
                            if (value.Oc2_p03_o01 != null && value.Oc2_p03_o01 != "nope")
                            {
                                silencerOrderCode.GetPart("03").GetOption("01")?.SetCurrent(value.Oc2_p03_o01);
                            }

                            if (value.Oc2_p04_o01 != null)
                            {
                                silencerOrderCode.GetPart("04")?.GetOption("01")?.SetCurrent(value.Oc2_p04_o01);
                            }
                        }
                        catch (Exception e)
                        {
                            Log.Error(e, $" silencer order code could not be configured for '{serieOrderCode.CurrentPresentation}'");
                            silencerOrderCode = null;
                        }
                    }

                    data2Calculate.Add(new Tuple<SearchData, IOrderCode, IOrderCode>(value, serieOrderCode,
                        silencerOrderCode));
                    Log.Debug($" got ordercode to calculate => '{serieOrderCode.CurrentPresentation}'");
                    
                    // If operation cancelled, exit
                    if (_po.CancellationToken.IsCancellationRequested)
                    {
                        break;
                    }
                    
                }
                Log.Debug($" <<<<<<<<<<  get all order codes to calculate ready >>>>>>>>>>>>>>");

                //END<Get all OrderCodes to be calculated>

                foreach (var info in data2Calculate)
                {
                        Log.Debug(string.Format(" thread = '{0}' serie  = '{1}'  will be calculated", myCurrentManagedThredId, info.Item2.CurrentPresentation));
                        // First throws if no series has this item's Type as its name; the product
                        // is loaded in the m³/h unit system.
                        var serieData = ProductFactory.GetProduct(serieRepository
                                                                                .Where(new EqualCondition(
                                                                                    SerieLegacy.Column.Name,
                                                                                    info.Item1.Type)).First().SerieID,
                            CYSADEXSystemOfUnits.SI_with_Meter3PerHour);

                        // Targets are written while the calculation state is
                        // CalculateByEachSignature and then frozen with DeactivateCalculation; the
                        // silencer below follows the same order.
                        serieData.SetCalculationState(CalculationState.CalculateByEachSignature);

                        serieData.Ordercode = info.Item2;

                        CurrentWizardOrderCode.GetPart("08");

                        // For a product in the m³/h unit system, the flow is divided by 3.6 before
                        // it is passed as m3_per_s. Example: Vmax 360 gives 100; in any other
                        // system the value is passed unchanged.
                        double divide = ((Product) serieData).ProductUnitSystem == "SI_with_Meter3PerHour" ? 3.6 : 1;

                        var vmax = info.Item1.Vmax;

                        // The pressure target comes from the wizard, not the item, so every item
                        // shares it; double.Parse uses the current culture and throws on empty
                        // text.
                        var deltaP = double.Parse(CurrentWizardOrderCode.GetPart("60").GetOption("15")
                            .CurrentSignature.GetValue<string>());

                        ITechnicalProperty ITprop = null;
                        // TryGetValue leaves the property null when the id is absent, and
                        // SetTarget then fails, so every series must carry both target properties.
                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out ITprop);

                        SetTarget(((vmax / divide)), clsUnits.eUnit.m3_per_s, ITprop);

                        ITechnicalProperty ITprop2 = null;
                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"), out ITprop2);

                        SetTarget((deltaP), clsUnits.eUnit.DE_mbar, ITprop2);
                        serieData.SetCalculationState(CalculationState.DeactivateCalculation);

                        if (info.Item3 != null)
                        {
                            var silencerData = ProductFactory.GetProduct(info.Item1.Silencer_serie_id,
                                CYSADEXSystemOfUnits.SI_with_Meter3PerHour);
                            silencerData.SetCalculationState(CalculationState.CalculateByEachSignature);

                            silencerData.Ordercode = info.Item3;


                            var accSelectionGroupId = info.Item1.Silencer_group_id;
                            var accessoryId = info.Item1.Silencer_id;

                            // The accessory record ties the silencer order code to its group and
                            // accessory ids with a quantity factor of 1.
                            AccessorySelectionData accessorySelection = CreateAccessorySelectionData(
                                accSelectionGroupId,
                                accessoryId, info.Item3, 1);

                            ITechnicalProperty ITprop1s = null;
                            silencerData.TechnicalPropertiesByIdDict.TryGetValue(
                                 Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out ITprop1s);

                            SetTarget((vmax / divide), clsUnits.eUnit.m3_per_s, ITprop1s);
                            silencerData.SetCalculationState(CalculationState.DeactivateCalculation);
                            serieData.AddOrUpdateAccessory(accessorySelection, silencerData, false);
                        }

                        // These four properties are read after the accessory is attached; an
                        // absent id leaves its variable null and the DisplayValue access below
                        // throws.
                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("ba195867-7ccc-4932-2002-200000015938"), out airBasedLwa);

                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), out airBasedLp);

                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("1fa25004-9d06-4491-97e3-6f210aae0620"), out caseBasedLwa);

                        serieData.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), out caseBasedLp);

                        // Display texts on this list are stored as zero instead of being parsed.
                        var internalValues2Filter = new string[]
                            {"n.V", "n.V.", "N.A.", "N / D.", "selon accord", "Nie dotyczy","недоступно" };

                        // A display text starting with "<" takes the numeric Value, a listed text
                        // gives 0 (the int -0 is 0), and anything else is parsed with the current
                        // culture. Example: "<20" gives Value, "N.A." gives 0, and "45.3" gives
                        // 45.3 where '.' is the decimal separator.
                        info.Item1.Air_Lw =
                            airBasedLwa.DisplayValue.StartsWith("<") ? airBasedLwa.Value :
                            internalValues2Filter.Contains(airBasedLwa.DisplayValue) ? -0 :
                            double.Parse(airBasedLwa.DisplayValue);

                        info.Item1.Air_Lp =
                            airBasedLp.DisplayValue.StartsWith("<") ? airBasedLp.Value :
                            internalValues2Filter.Contains(airBasedLp.DisplayValue) ? -0 :
                            double.Parse(airBasedLp.DisplayValue);

                        info.Item1.Case_Lw =
                            caseBasedLwa.DisplayValue.StartsWith("<") ? caseBasedLwa.Value :
                            internalValues2Filter.Contains(caseBasedLwa.DisplayValue) ? -0 :
                            double.Parse(caseBasedLwa.DisplayValue);

                        info.Item1.Case_Lp =
                            caseBasedLp.DisplayValue.StartsWith("<") ? caseBasedLp.Value :
                            internalValues2Filter.Contains(caseBasedLp.DisplayValue) ? -0 :
                            double.Parse(caseBasedLp.DisplayValue);

                        // The same SearchData instance from the input is added, so the caller's
                        // items carry the new values too.
                        result2.Add(info.Item1);
                        Log.Debug($" > serie  = '{info.Item2.CurrentPresentation}'  has been calculated");

                        // The first accessory's order code is logged together with the four values
                        // cast to int.
                        if (info.Item3 != null && serieData.Accessories.Count > 0)
                        {
                            Log.Debug(" with silencers  = '" +
                                           serieData.Accessories.FirstOrDefault().Value.Ordercode.CurrentPresentation +
                                           "' | '" + string.Format("Air_Lw:{0}", (int) info.Item1.Air_Lw) + "'| '" + string.Format("Air_Lp:{0}", (int)info.Item1.Air_Lp) + "'| '" + string.Format("Case_Lp:{0}", (int) info.Item1.Case_Lp) + "'] '" + string.Format("Case_Lw:{0}",(int) info.Item1.Case_Lw) +"'");
                         
                        }
                     }
            }
            catch (OperationCanceledException e)
            {
                // Only this catch sets the flag; other exceptions leave the method without it.
                _stopTreatment = true;
                Log.Debug($" thread = '{myCurrentManagedThredId}' stopped. Message: '{e.Message}' ");
            }
            finally
            {
                Log.Debug(" calculation FINALLY DISPOSED ");
                // Disposing here means a StopCalculation that comes later finds a disposed source
                // and ignores the resulting ObjectDisposedException.
                _cts.Dispose();
            }
            
            _cts?.Dispose();
            
            // Recorded again for the closing log line.
            myCurrentManagedThredId = Thread.CurrentThread.ManagedThreadId;
            Log.Debug($" thread = '{myCurrentManagedThredId}' ready ");
            return result2;
        }
        /// <summary>
        /// Recursively tries every relevant signature of every part and option in
        /// partOptionVariance order on one shared order code. Example: P1{a,b} then P2{x,y} visits
        /// a-x, a-y, b-x and b-y, and each complete combination reaches AddOrderCodeToResult
        /// through IncreaseIndex.
        /// </summary>
        private bool IterateOrderCode(bool endOfOrderCodeReached, List<SearchOCStructure> partOptionVariance,
            SearchOCStructure currentPartOption, ConcurrentDictionary<string, IProduct> result, IOrderCode ordercode,
            IProduct business)
        {
            IOrderCodePart currentOcPart = null;
            IOrderCodeOption currentOcOption = null;
            // IndexOf returns -1 for an entry that is not in the list, and IncreaseIndex then
            // continues with element 0.
            var index = partOptionVariance.IndexOf(currentPartOption);

            if (index < partOptionVariance.Count)
            {
                currentOcPart = ordercode.GetPart(currentPartOption.Key.Item1);

                if (currentOcPart != null)
                {
                    currentOcOption = currentOcPart.GetOption(currentPartOption.Key.Item2);
                }

                if (currentOcPart != null && currentOcOption != null)
                {
                    // Setting a signature mutates the order code in place, so a later branch
                    // starts from whatever the earlier branch left there.
                    foreach (var signature in currentPartOption.RelevantSignatures)
                    {
                        var signatureExists = ordercode.GetPart(currentPartOption.Key.Item1)
                            ?.GetOption(currentPartOption.Key.Item2)?.GetSignatures()
                            .FirstOrDefault(x => x.SignaturKey == signature);

                        // A signature the option does not offer still recurses, keeping the
                        // previous current value, which can produce the same presentation again;
                        // the result dictionary's key check absorbs that.
                        if (signatureExists != null)
                        {
                            SetCurrentSignature(currentPartOption, result, ordercode, signature, endOfOrderCodeReached,
                                business);

                            IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached,
                                business);
                        }
                        else
                        {
                            IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached, business);
                        }
                    }
                }
                else
                {
                    IncreaseIndex(partOptionVariance, result, ordercode, index, endOfOrderCodeReached, business);
                }
            }
            else
            {
                // Sets each signature in turn, and each is added only if endOfOrderCodeReached was
                // passed as true.
                foreach (var signature in currentPartOption.RelevantSignatures)
                {
                    SetCurrentSignature(currentPartOption, result, ordercode, signature, endOfOrderCodeReached,
                        business);
                }
            }

            // Returns the argument unchanged; the flag set inside IncreaseIndex is a local copy
            // and never comes back here.
            return endOfOrderCodeReached;
        }

        /// <summary>
        /// Moves the walk to the next part and option, or, after the last one, hands the fully set
        /// order code to AddOrderCodeToResult; it returns true while entries remain and false at
        /// the end.
        /// </summary>
        private bool IncreaseIndex(List<SearchOCStructure> partOptionVariance,
            ConcurrentDictionary<string, IProduct> result, IOrderCode ordercode, int index,
            bool endOfOrderCodeReached, IProduct business)
        {
            if (index < partOptionVariance.Count - 1)
            {
                var endCurrentPartOption = partOptionVariance[index + 1];
                IterateOrderCode(endOfOrderCodeReached, partOptionVariance, endCurrentPartOption, result,
                    ordercode, business);
                return true;
            }
            else
            {
                // Assigns only the local parameter, so the caller's flag stays as it was.
                endOfOrderCodeReached = true;
                AddOrderCodeToResult(result, ordercode, endOfOrderCodeReached, business);
                return false;
            }
        }


        /// <summary>
        /// Makes the signature current only when both the option and the signature are Free; a
        /// missing part, option or signature, or any exception, leaves the order code as it was.
        /// </summary>
        private void SetCurrentSignature(SearchOCStructure currentPartOption, ConcurrentDictionary<string,IProduct> result, IOrderCode ordercode, string signature, bool endOfOrderCodeReached, IProduct business)
        {
            try
            {
                var option = ordercode
                    .GetPart(currentPartOption.Key.Item1)
                    ?.GetOption(currentPartOption.Key.Item2);
                    
                var accessStateSignature = option
                    ?.GetSignature(signature)
                    ?.State;

                if (option != null && option.AccessState == AccessState.Free)
                {
                    if (accessStateSignature == AccessStateSignature.Free)
                    {
                        option.SetCurrent(signature);

                        // IterateOrderCode passes its own flag here, so this add happens only when
                        // a caller started the walk with true.
                        if (endOfOrderCodeReached)
                        {
                            AddOrderCodeToResult(result, ordercode, endOfOrderCodeReached, business);
                        }
                    }
                }
            }
            catch (Exception e)
            {
            }
        }

        /// <summary>
        /// Adds the order code's current combination to both dictionaries if it is new and passes
        /// CheckRequirements; it returns the existing entry, or null when the key was absent,
        /// including when it was just added.
        /// </summary>
        private IProduct AddOrderCodeToResult(ConcurrentDictionary<string, IProduct> result, IOrderCode ordercode,
            bool endOfOrderCodeReached, IProduct business)
        {
            // The key is the unmodified presentation, so one combination is stored once however
            // often the recursion reaches it.
            result.TryGetValue(ordercode.CurrentPresentationUnmodified, out var temp);

            if (temp == null && CheckRequirements(ordercode, business))
            {
                // The clone is taken after CheckRequirements has set the product's order code and
                // targets for this combination.
                var clonedBusiness = ProductFactory.GetClonedProduct(business);

                // TryAdd lets only one thread store a given key, and only that winner copies it
                // into TemporarilyResult.
                if (result.TryAdd(ordercode.CurrentPresentationUnmodified, clonedBusiness))
                {
                    TemporarilyResult.TryAdd(ordercode.CurrentPresentationUnmodified,
                        clonedBusiness);

                    var myCurrentManagedThredId = Thread.CurrentThread.ManagedThreadId;
                    Log.Debug(
                        $" thread = '{myCurrentManagedThredId}' added OC  = '{ordercode.CurrentPresentationUnmodified}'");
                }
            }

            return temp;
        }

        /// <summary>
        /// Builds the selection record for one accessory, taking series id, presentation and state
        /// from the accessory's order code and the fixed product id from Product.FIXED_ID.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData( Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            AccessorySelectionData accessorySelectionData = new AccessorySelectionData()
                {   
                    Id = Product.FIXED_ID,
                    AccessoryGroupId = groupId,
                    AccessoryId = accessoryId,
                    SerieId = ordercode.SerieId,
                    Ordercode = ordercode.CurrentPresentation,
                    OrdercodeState = OCService.GetInstance().GetState(ordercode),
                    QuantityFactor = quantityFactor
                };

            return accessorySelectionData;
        }


        /// <summary>
        /// Accepts an order code only if the wizard's flow values fit the series' part 08 ranges,
        /// using Vmin/Vmax when both wizard options 01 and 02 are Free, otherwise the single option
        /// 09; a match also configures the product or the order code.
        /// </summary>
        private bool CheckRequirements(IOrderCode ordercode, IProduct business)
        {
            bool result = false;

            var wizCodePart08 = CurrentWizardOrderCode.GetPart("08");
            var resCodePart08 = ordercode.GetPart("08");
            var wizCodeOption01 = wizCodePart08.GetOption("01");
            var wizCodeOption02 = wizCodePart08.GetOption("02");

            // Both wizard options must be Free for the range branch; a missing part 08 or option
            // throws.
            if (wizCodeOption01.AccessState == AccessState.Free &&
                wizCodeOption02.AccessState == AccessState.Free)
            {
                var resCodeOption01 = resCodePart08.GetOption("01");
                var resCodeOption02 = resCodePart08.GetOption("02");

                if (resCodeOption01 != null &&
                    resCodeOption01.AccessState == AccessState.Free &&
                    resCodeOption02 != null &&
                    resCodeOption02.AccessState == AccessState.Free)
                {
                    double divide = ((Product) business).ProductUnitSystem == "SI_with_Meter3PerHour" ? 3.6 : 1;

                    // expectedVmax and the option 41 pressure are parsed as doubles and become
                    // targets, while the range test below uses int values.
                    var expectedVmax = double.Parse(wizCodePart08.GetOption("02").CurrentPresentation);
                    var expecteddPi = double.Parse(wizCodePart08.GetOption("41").CurrentPresentation);

                    // int.Parse throws if these presentations hold decimal text.
                    int actualVminValue = int.Parse(wizCodeOption01.CurrentPresentation);
                    int actualVmaxValue = int.Parse(wizCodeOption02.CurrentPresentation);
                    double minVmaxRange = resCodeOption01.Range.Min;
                    double maxVmaxRange = resCodeOption02.Range.Max;


                    // Example: wizard 100 and 500 against Range.Min 50 and Range.Max 800, with
                    // part 08 Free, gives true; a Vmax of 900 gives false.
                    result = (actualVminValue >= minVmaxRange && actualVmaxValue <= maxVmaxRange &&
                              resCodePart08.AccessState == AccessState.Free);
                    if (result)
                    {
                        // Same bracket as in CalculateUniqueItems: the state is switched to
                        // CalculateByEachSignature, the targets are written, and then the
                        // calculation is deactivated.
                        business.SetCalculationState(CalculationState.CalculateByEachSignature);
                        business.Ordercode = ordercode;

                        // The wizard's Vmin and Vmax are copied into the candidate order code, so
                        // the stored combination carries the requested flow.
                        resCodeOption01.SetCurrentSignatureValue(wizCodeOption01.CurrentPresentation);
                        resCodeOption02
                            .SetCurrentSignatureValue(wizCodeOption02
                                .CurrentPresentation);

                        ITechnicalProperty ITprop = null;
                        business.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out ITprop);

                        SetTarget(expectedVmax / divide, clsUnits.eUnit.m3_per_s, ITprop);

                        ITechnicalProperty ITprop2 = null;
                        business.TechnicalPropertiesByIdDict.TryGetValue(
                            Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"), out ITprop2);

                        SetTarget(expecteddPi, clsUnits.eUnit.DE_mbar, ITprop2);

                        business.SetCalculationState(CalculationState.DeactivateCalculation);
                    }
                }
            }
            else if (wizCodePart08.GetOption("09").AccessState == AccessState.Free)
            {
                // Single-value branch: one flow must fall within the series' option 01 minimum and
                // option 02 maximum, inclusive at both ends. Example: 300 within 50..800 is
                // accepted.
                var actualVInlet = int.Parse(wizCodePart08.GetOption("09").CurrentPresentation);

                var minVInletSerie = resCodePart08.GetOption("01").Range.Min;
                var maxVInletSerie = resCodePart08.GetOption("02").Range.Max;

                result = actualVInlet >= minVInletSerie && actualVInlet <= maxVInletSerie;
               
                if (result)
                {
                    // Only accepted order codes get option 09 set; no targets are written in this
                    // branch.
                    resCodePart08.GetOption("09")?.SetCurrentSignatureValue(actualVInlet);
                }
            }

            // Stays false when neither the Vmin/Vmax options nor option 09 are Free.
            return result;
        }

        /// <summary>
        /// Writes the value into the property, unchanged when the unit's enum value is -1 and
        /// otherwise after converting it through the stored metric; the target must be a non-null
        /// TechnicalProperty, or the cast or assignment throws.
        /// </summary>
        public void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
        {
            ((TechnicalProperty) targetProperty).Value = (int)sourceUnit == -1 ? sourceValue : _currentMetric.Value(sourceValue, sourceUnit);
        }

        /// <summary>
        /// Reads the unit system shortcut from unsaved settings and falls back to "DE_lps" when the
        /// service or settings cannot be obtained.
        /// </summary>
        protected string GetCurrentMetric()
        {
            string returnValue = "DE_lps";

            try
            {
                returnValue = ServiceLocator.Current.GetInstance<ISettingsService>()
                    .GetUnsavedSettings<SettingsUnitsData>().SystemOfUnitsShortCut;
            }
            catch (Exception)
            {
                returnValue = "DE_lps";
            }

            return returnValue;
        }
        
        /// <summary>
        /// Can be called from another thread while CalculateUniqueItems runs; it cancels the
        /// current source, ignores ObjectDisposedException from a source already disposed, and then
        /// disposes it.
        /// </summary>
        public void StopCalculation()
        {
            try
            {
                Log.Debug($" StopCalculation requested _cts.IsCalculationRequested = '{_cts?.IsCancellationRequested}' /_cts.Token.CanBeCanceled = '{_cts?.Token.CanBeCanceled}'");
                // Cancelling sets the token that _po shares, which the first pass of
                // CalculateUniqueItems checks after each item.
                _cts?.Cancel();
                Log.Debug($" StopCalculation was introduced _cts.IsCalculationRequested = '{_cts?.IsCancellationRequested}' /_cts.Token.CanBeCanceled = '{_cts?.Token.CanBeCanceled}'");
            }
            catch (ObjectDisposedException)
            {
            }
            // Because the source is disposed here, the same calculation cannot be cancelled a
            // second time, and CalculateUniqueItems disposes it again when it finishes.
            _cts?.Dispose();
        }
    }
}
