/*
 * Converts legacy accessory positions of a project into generic product data by overriding hooks
 * of LegacyToGenericConverterBase. The constructor registers an ELNOLORAccessoriesConverterHelper,
 * which maps a source order code to an original serie through a lazily built dictionary and fixed
 * special cases. GetOrigSerie and GetTargetSerieId ask the registered helpers and keep the one
 * that answered in currentConverterHelper. ConvertProjectItem updates the target order code,
 * copies the quantity from the source XML into LabControlAccessoriesData, re-synchronises a
 * sub-item's parent and appends a ConversionEvent to the souvenir bag. TryGetSerieByAlias and
 * CreaterelevantSerieDictionary choose which serie versions an alias may map to, filtered by
 * market area, and RemoveAllProjectItems deletes the items listed in the bag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Converter;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.LabControl.Accessories;
using CYSADEX.Productgroup.LabControl.Accessories.Data;
using IOCService = CommonServiceLocator.ServiceLocator;
using ISettingsService = CYSADEX.Core.Settings.ISettingsService;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class ELNOLORAccessoriesToGenericConverter : LegacyToGenericConverterBase
    {
        public string Marketareas;
        /// <summary>
        /// Set by GetOrigSerie and GetTargetSerieId to the helper that last answered true.
        /// </summary>
        protected IConverterHelper currentConverterHelper;
        private string _oldOriginalSerie;

        private char[] _MySeperators;
        /// <summary>
        /// Created on first read and cached, so every read returns the same one-element array
        /// holding '$'.
        /// </summary>
        private char[] MySeperators { get { return _MySeperators ?? (_MySeperators = new char[] { '$' }); } }


        public ELNOLORAccessoriesToGenericConverter()
        {
            // GetOrigSerie and GetTargetSerieId walk ConverterHelpers, so this registration is
            // what lets them reach the accessory lookup.
            ConverterHelpers.Add(new ELNOLORAccessoriesConverterHelper());
        }

        /// <summary>
        /// Supplies '$' as the separator for original order codes, taken from the cached
        /// MySeperators array.
        /// </summary>
        protected override char[] OrigOCSeparator
        {
            get { return MySeperators; }
        }

        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<ConversionEvent> souvenirBag)
        {
            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
        }

        /// <summary>
        /// Steps run in a fixed order: compute the new order code, create or update sub-items, fill
        /// the data from the XML, re-sync a sub-item's parent, and only then record the event that
        /// reports the outcome.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
        {

            ITranslatingService ts = IOCService.Current.GetInstance<ITranslatingService>();
            

            // The explicit cast throws InvalidCastException if the original order code is not the
            // concrete OrderCode type.
            var newOrderCode = (OrderCode) target.Code.GetOriginalOrderCode<IOrderCode>();
            IProjectService projService = IOCService.Current.GetInstance<IProjectService>();


            string newOrderCodeString = string.Empty;
            string messageString = string.Empty;
            // Fills newOrderCode and returns the new code text through newOrderCodeString; the
            // flag and that text together decide which event is logged below.
            bool sucessFlag = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, newOrderCode, out newOrderCodeString);

            target.CreateOrUpdateProductSubItems((AbstractItem)item);

            // This cast throws for any other data type, so the type check in RetrieveDataObject
            // only rejects null or a subclass.
            LabControlAccessoriesData data = (LabControlAccessoriesData)target;
            RetrieveDataObject(item, sourceXmlDocument, data);

            AbstractItem abstractItem = item as AbstractItem;
            // For a sub-item, the parent's stored data is read again, synchronised with the parent
            // item and written back, so the parent reflects the converted child.
            if (abstractItem is ProductSubItem)
            {
                IProductData parentData = projService.GetDataById<IProductData>(abstractItem.Parent.Id);
                parentData.SynchronizeWithProject(abstractItem.Parent);
                projService.AddOrUpdateProductdata(parentData.Id, parentData);
            }

            ConversionEvent conversion = new ConversionEvent();

            // Branch order decides the event. A successful update with a changed code gives
            // ConfirmwarningElnolor. A changed code without success gives Confirm. An unchanged code
            // with a non-empty new string gives ConfirmwarningElnolor. MultipleVersionConversion
            // suppresses all three, and nothing is recorded when the code is unchanged and the
            // string is empty.
            if (sucessFlag   && !MultipleVersionConversion && !string.Equals(OrigOrderCode, newOrderCode.CurrentPresentation))
            {
                conversion.eventType = ConversionEventType.ConfirmwarningElnolor;
                conversion.id = item.Id;
                // Exact type checks: a subclass of ProductItem or ProductSubItem leaves the title
                // null here, whereas the later branches use 'as' with ?? and so accept subclasses.
                if (item.GetType() == typeof(ProductItem))
                {
                    conversion.title = (item as ProductItem).Title;
                }
                else if (item.GetType() == typeof(ProductSubItem))
                {
                    conversion.title = (item as ProductSubItem).Title;
                }

                conversion.originalOrdercode = OrigOrderCode;
                conversion.convertedOrdercode = newOrderCode.CurrentPresentation;
                conversion.message = messageString;
                souvenirBag.Add(conversion);
            }

            else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, newOrderCode.CurrentPresentation))
            {
                conversion.eventType = ConversionEventType.Confirm;
                conversion.id = item.Id;
                conversion.title = (item as ProductItem)?.Title ?? (item as ProductSubItem)?.Title;
                conversion.originalOrdercode = OrigOrderCode;
                // The fallback text also goes through the translating service, so the bag holds a
                // localised message instead of an empty code.
                if (!string.IsNullOrEmpty(newOrderCodeString))
                {
                    conversion.convertedOrdercode = ts.Translate(newOrderCodeString);
                }
                else
                {
                    conversion.convertedOrdercode = ts.Translate("conversion not possible, position will be removed");
                }
                conversion.message = "confirm";
                souvenirBag.Add(conversion);
            }
            else if (!MultipleVersionConversion && !string.IsNullOrEmpty(newOrderCodeString))
            {
                conversion.eventType = ConversionEventType.ConfirmwarningElnolor;
                conversion.id = item.Id;
                conversion.title = (item as ProductItem)?.Title ?? (item as ProductSubItem)?.Title;
                conversion.originalOrdercode = OrigOrderCode;
                conversion.convertedOrdercode = ts.Translate(newOrderCodeString);
                conversion.message = "confirm";
                souvenirBag.Add(conversion);
            }

        }


        /// <summary>
        /// Returns the code unchanged; the serie name is never stripped from these accessory order
        /// codes, whatever origOC holds.
        /// </summary>
        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            return sourceOrdercode;
        }

        /// <summary>
        /// Builds new target data from the target serie's default order code, then gives it the
        /// source item's Id. Example: targetSerieId 7 gives serie record 7, its default code, and
        /// data for that code carrying the source Id.
        /// </summary>
        protected override IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId)
        {
            IDataService dataService = IOCService.Current.GetInstance<IDataService>();
            SerieLegacy serieObject = IOCService.Current.GetInstance<ISerieRepository>().GetByKey(targetSerieId);

            ICode defaultOrderCodeBySerie = dataService.GetDefaultOrderCodeBySerie(serieObject.SerieText, serieObject.PlugInName);
            IProductData productData = dataService.GetDataBySerie<IProductData>(defaultOrderCodeBySerie, serieObject.PlugInName);

            productData.Id = sourceProductItem.Id;
            return productData;
        }

        /// <summary>
        /// return the real original serie which is used in legacy and generic to determine the serie in the ocdb
        /// only in the types there are typical different between the series the type defines the serie if not the convertedserie will assumed to be the real one
        /// </summary>
        /// <param name="sourceOrdercode"></param>
        /// <returns></returns>
        protected override string GetOrigSerie(string sourceOrdercode)
        {
            string origSerie = string.Empty;
            string helpOrigSerie = string.Empty;

            // The loop does not break, so the last helper that returns true sets origSerie and
            // currentConverterHelper. ELNOLORAccessoriesConverterHelper always returns true.
            foreach (IConverterHelper helper in this.ConverterHelpers)
            {
                if (helper.TryGetOrigSerieBySerie(sourceOrdercode, out helpOrigSerie))
                {
                    origSerie = helpOrigSerie;           // if nothing was found it is possible to solve ambiguity in a following step
                    currentConverterHelper = helper;
                    _oldOriginalSerie = helpOrigSerie;
                }
            }

            // The registered helper never yields an empty serie because it defaults to
            // TAKE_ORIGINAL, so these fallbacks only matter when no helper answers true.
            if (origSerie == string.Empty && string.IsNullOrEmpty(CurrentSerie))
            {
                origSerie = OrigSerie;
            }

            if (origSerie == string.Empty)
            {
                // Reached when no helper answered and either CurrentSerie was set or OrigSerie was
                // empty too.
                throw new Exception("get original serie failed");
            }


            return origSerie;
        }




        /// <summary>
        /// Unlike GetOrigSerie, the first helper that returns true wins and its serie name is
        /// turned into an id; if none returns true it throws.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            string targetSerie = string.Empty;

            foreach (var helper in this.ConverterHelpers)
            {
                if (helper.TryGetSerieNameBySerie(sourceOrdercode, out targetSerie))
                {
                    currentConverterHelper = helper;
                    return this.GetSerieIdBySerie(targetSerie);
                }

            }
            throw new Exception("get target serie failed");
        }


        /// <summary>
        /// For each serie whose alias matches serieAlias through a LikeCondition with
        /// LikePlaceholder.Start, that has a serie set and is not web-only, adds the serie with the
        /// Version of its single versioned order code.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> serieDict = new Dictionary<SerieLegacy, string>();

            ISerieRepository serieRepository = IOCService.Current.GetInstance<ISerieRepository>();

            var whereCondition = new AndCondition(
                new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias, LikePlaceholder.Start),
                new NotNullCondition(SerieLegacy.Column.Serie),
                new EqualCondition(SerieLegacy.Column.OnlyWeb, false));

            foreach (var s in serieRepository.Where(whereCondition))
            {
                try
                {
                    IOrderCodeRepository ocRepository = IOCService.Current.GetInstance<IOrderCodeRepository>();

                    // Selects the serie's order code rows flagged as version; SingleOrDefault
                    // throws when more than one matches, and the catch below rewraps that.
                    var ocCondition = new AndCondition(new EqualCondition(OrderCodeLegacy.Column.SerieID, s.SerieID), new EqualCondition(OrderCodeLegacy.Column.Version, true));

                    // Series whose text starts with '<' but does not end with 'Gen', and the three
                    // named series, are taken without a market-area check; every other serie goes
                    // through CreaterelevantSerieDictionary.
                    if ((s.SerieText.StartsWith("<") && !s.SerieText.EndsWith("Gen")) || new string[] {"DR30-2014", "DID600B-L-2014", "BE-Lab"}.Contains(s.SerieText) )
                    {
                        var ocEntity = ocRepository.Where(ocCondition).SingleOrDefault();

                        if (ocEntity is not null)
                        {
                            // A serie without a versioned order code is left out of the result.
                            serieDict.Add(s, ocEntity.Version);
                        }
                    }
                    else
                    {
                        // The market area comes from the two-letter ISO code of the country in the
                        // unit settings, and it is read again for each serie.
                        string marketarea = SettingsUnitsValues.GetMarketAreaForCountry(IOCService.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode);
                        CreaterelevantSerieDictionary(serieDict, s, ocRepository, ocCondition, marketarea);
                    }
                }
                catch (Exception ex)
                {
                    // Every failure inside the loop is rewrapped with this message, with the
                    // original kept as the inner exception.
                    throw new Exception($"Duplicated Version of a serie alias {serieAlias}", ex);
                }
            }

            return serieDict;
        }



        

        /// <summary>
        /// Copies item-specific values into data and stores it through the project service. For a
        /// sub-item, IsConvertedFrom records its previous order code. Quantity is the '_Quantity'
        /// value from the source XML, truncated by the Int16 cast, so 3.7 becomes 3.
        /// </summary>
        private void RetrieveDataObject(IItem item, XDocument xmlDocument, LabControlAccessoriesData data )
        {
            LabControlAccessoriesData labControlAccessoriesData = null;

            // The exact-type check rejects both null and subclasses of LabControlAccessoriesData,
            // which end in the exception below.
            if (data is {} && data.GetType() == typeof(LabControlAccessoriesData))
            {
                labControlAccessoriesData = (LabControlAccessoriesData)data;
                if (item.GetType() == typeof(ProductSubItem))
                {
                    labControlAccessoriesData.IsConvertedFrom = ((ProductSubItem)item).OrderCode;
                }

                labControlAccessoriesData.Quantity = (Int16)this.GetDoubleValue(xmlDocument, new string[] { "_Quantity" });

              
            }
            else
            {
                throw new Exception("LabControl data retrieving failed");
            }

            IProjectService projectService = IOCService.Current.GetInstance<IProjectService>();
            // Runs for top-level items as well, so the project service always holds the data after
            // quantity is set.
            projectService.UpdateData(data);
        }

        /// <summary>
        /// Adds the serie with its version only if the market area has at least one node
        /// description for this serie and the first distinct entry is not test-only. Example: first
        /// entry OnlyTest false means the serie is added; first entry true means it is skipped even
        /// if a later one is false.
        /// </summary>
        protected override void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s, IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea)
        {
            var nodeMarket = IOCService.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea).
                Where(n => !string.IsNullOrEmpty(n.Serie) && n.Serie == s.SerieText).
                Select(n => new { n.Serie, n.Titel, onlyTestFlag = n.OnlyTest }).Distinct();

            // SingleOrDefault throws for more than one versioned code, and the catch in
            // TryGetSerieByAlias rewraps it.
            var ocEntity = ocRepository.Where(ocCondition).SingleOrDefault();

            if (ocEntity is not null)
            {
                // nodeMarket is a deferred query, so ToList and FirstOrDefault each enumerate the
                // filtered sequence again.
                if (nodeMarket.ToList().Count > 0 && !nodeMarket.FirstOrDefault().onlyTestFlag)
                {
                    serieDict.Add(s, ocEntity.Version);
                }
            }
        }

        protected override void RemoveAllProjectItems<T>(IItem item, XDocument xmlDocument, T souvenirBag)
        {
            IProjectService projectService = IOCService.Current.GetInstance<IProjectService>();

            // Only items whose Id is in souvenirBag are removed. For a sub-item, the parent's data
            // is first synchronised with null, which clears its control panel, and stored again.
            if (souvenirBag.Contains(item.Id))
            {
                // An exact type check, so a subclass of ProductSubItem takes the plain delete path
                // without updating a parent.
                if (item.GetType() == typeof(ProductSubItem))
                {
                    ProductSubItem productSubItem = (ProductSubItem)item;
                    IProductData parentData = projectService.GetDataById<IProductData>(productSubItem.Parent.Id);
                    parentData.SynchronizeWithProject(null);
                    projectService.AddOrUpdateProductdata(parentData.Id, parentData);
                    projectService.DeleteItem(item.Id);
                }
                else
                {
                    projectService.DeleteItem(item.Id);
                }
            }
        }
    }

    /// <summary>
    /// Maps legacy accessory order codes to the serie they first belonged to. Its lookup dictionary
    /// is built on first use and kept for the helper's lifetime.
    /// </summary>
    internal class ELNOLORAccessoriesConverterHelper : IConverterHelper
    {
        /// <summary>
        /// Maps signature key to serie text; null until TryGetOrigSerieBySerie first runs.
        /// </summary>
        private Dictionary<string, string> _dicOldELNOLORAccessories;

        public string GetSerieDueToMarketArea(string origSerie)
        {
            // This helper does not support the market-area lookup, so any call throws.
            throw new NotSupportedException();
        }

        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// returns true when a orderCode is in the list and the original serie
        /// </summary>
        /// <param name="sourceOrdercode"></param>
        /// <param name="origSerie"></param>
        /// <returns></returns>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            // Always true, so in GetOrigSerie this helper always answers and sets
            // currentConverterHelper.
            bool allowedFlag = true;
            // Default result when the code is neither in the dictionary nor one of the special
            // cases.
            origSerie = "TAKE_ORIGINAL";

            // dictionaly feld wird befüllt wenn verwendet wird
            if (_dicOldELNOLORAccessories is null)
            {
                // dictionary mit originalordercode, originalserie befüllen
                CYSADEX.Core.Service.IOCService osr = OCService.GetInstance();

                _dicOldELNOLORAccessories = new Dictionary<string, string>();

                var whereCondition = new AndCondition( new EqualCondition(SerieLegacy.Column.PlugInName, "JalleDor"));

                // Series are sorted by SerieText, and the ContainsKey check lets the first serie
                // keep a key, so a key found in both '<A' and '<B' maps to '<A'.
                foreach (SerieLegacy s in IOCService.Current.GetInstance<ISerieRepository>().Where(whereCondition).OrderBy(p => p.SerieText).ToList())
                {
                    // Only series whose text starts with '<' contribute, and their signatures come
                    // from option 0 of part 0 of each serie's order code.
                    if (s.SerieText.ToString().StartsWith("<"))
                        foreach (ISignature sig in osr.GetOrdercode(s.SerieText, true, true).GetPart(0).GetOption(0).GetSignatures())
                        {
                            if (!_dicOldELNOLORAccessories.ContainsKey(sig.SignaturKey.ToString()))
                            {
                                _dicOldELNOLORAccessories.Add(sig.SignaturKey.ToString(), s.SerieText);
                            }
                        }
                }
            }

            // A dictionary hit replaces the default, and the special cases below override both.
            if (_dicOldELNOLORAccessories.ContainsKey(sourceOrdercode))
            {
                _dicOldELNOLORAccessories.TryGetValue(sourceOrdercode, out origSerie);
            }

            // Specialcases    
            if (new string[] { "BE-SEG-01", "BE-SEG-21", "BE-LCD-01" }.Contains(sourceOrdercode))
            {
                origSerie = "<2.4.0BE-Lab";
            }
            else if (new string[] { "PT-DPS50", "PT-DPS100" }.Contains(sourceOrdercode))
            {
                origSerie = "<2.4.0SE-Lab";
            }
            else if (new string[] { "EM-LON" }.Contains(sourceOrdercode))
            {
                origSerie = "<2.14.0EW-Lab";
            }
            else if (new string[] { "LONFT10/FT10", "LONFT10/XF1250", "LONLS-13333", "LONLIP-3", "LONLIP-3333", "LON-TerminatorFT10", "LON-WA5/B", "BACnet Router" }.Contains(sourceOrdercode))
            {
                // This case yields a converter text marker rather than a serie name.
                origSerie = "CONVERTERTEXT:LonWorksNotAvailable";
            }
            else if (sourceOrdercode.StartsWith("X-SENS"))
            {
                origSerie = "<2.18.4X-Sens";
            }
            else if (new string[] { "TP070", "TP070A", "TP070N", "TP101", "TP101A", "TP101N", "TP215", "TP215A", "TP215N" }.Contains(sourceOrdercode))
            {
                origSerie = "<2.4.0TP-M-D";
            }

            return allowedFlag;

        }

        /// <summary>
        /// Always answers true with an empty serie name, regardless of orderCode.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            bool allowedFlag = true;
            targetSerie = string.Empty;
            return allowedFlag;
        }

    }
}
