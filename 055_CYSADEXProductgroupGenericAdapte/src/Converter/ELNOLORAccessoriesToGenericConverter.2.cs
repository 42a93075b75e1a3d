/*
 * Converts legacy accessories project items into generic product data. The constructor registers
 * the accessories helper. GetOrigSerie stores the helper's serie in _oldOriginalSerie, and
 * RetrieveDataObject later copies that value into OriginalSeriesName, so the serie lookup has to
 * run before an item is converted for the value to be current. ConvertProjectItem updates the
 * target order code, syncs sub items and the parent, copies the quantity, and records at most one
 * conversion event per item. TryGetSerieByAlias maps candidate series to their default order code
 * version, and RemoveAllProjectItems deletes the items whose ids are in the bag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Core;
using CYSADEX.Core.Caching;
using CYSADEX.Core.Model.Configurations;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.SpecialAttributes;
using CYSADEX.Core.Utilities;
using CYSADEX.Core.WebServices;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.LabControl.Accessories;
using CYSADEX.Productgroup.LabControl.Accessories.Interfaces;
using CYSADEX.Productgroup.LabControl.Accessories.Data;

using System.Xml.Linq;
using CYSADEX.Core.Service;
using CYSADEX.Data.Repositories;

namespace CYSADEX.Productgroup.GenericAdapter.Converter {
   public class ELNOLORAccessoriesToGenericConverter : LegacyToGenericConverterBase {

      public string Marketareas;

      protected IConverterHelper currentConverterHelper;
      private string _oldOriginalSerie;

      /// <summary>
      /// Used as OrigOCSeparator, so legacy order codes are split on '$'.
      /// </summary>
      private char[] MySeperators = new char[] { '$' };

      private char[] _MySeperators;

      public ELNOLORAccessoriesToGenericConverter() : base() {
         ConverterHelpers.Add(new ELNOLORAccessoriesConverterHelper());
      }

      protected override char[] OrigOCSeparator {
         get {
            return MySeperators;
         }
      }

      protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<ConversionEvent> souvenirBag) {
         base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
      }

      /// <summary>
      /// Order matters here: the order code is updated first, then sub items and data are
      /// refreshed, and only then is the event chosen, by comparing OrigOrderCode with the updated
      /// CurrentPresentation.
      /// </summary>
      protected override void ConvertProjectItem(CYSADEX.Core.IItem item, ref string sourceOrdercode, System.Xml.Linq.XDocument sourceXmlDocument, CYSADEX.Core.Model.Positions.IProductData target, List<ConversionEvent> souvenirBag) {
         ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
         OrderCode targetOrderCode = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
         IProjectService service = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
         string proposedReplacement = string.Empty;
         string logText = string.Empty;

         // isOutdated and proposedReplacement decide below which event, if any, is logged.
         bool isOutdated = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrderCode, out proposedReplacement);

         target.CreateOrUpdateProductSubItems((AbstractItem)item);

         // The target has to be LabControlAccessoriesData; any other type makes this cast throw.
         LabControlAccessoriesData accessoriesData = (LabControlAccessoriesData)target;

         RetrieveDataObject(item, sourceXmlDocument, accessoriesData);

         AbstractItem ci = (AbstractItem)item;

         // After a sub item changes, its parent's data is resynchronised and saved so it reflects
         // the child.
         if (ci is ProductSubItem) {
            CYSADEX.Core.Model.Positions.IProductData mainItemData = service.GetDataById<IProductData>(ci.Parent.Id);
            mainItemData.SynchronizeWithProject(ci.Parent);
            service.AddOrUpdateProductdata(mainItemData.Id, mainItemData);
         }

         ConversionEvent convEvent;
         // An outdated position whose code changed is logged as outdated; logText is never filled,
         // so its message is empty.
         if (isOutdated && !MultipleVersionConversion && !string.Equals(OrigOrderCode, targetOrderCode.CurrentPresentation)) {
            convEvent = new ConversionEvent() {
               eventType = ConversionEventType.PositionOutdated,
               id = item.Id,
               originalOrdercode = OrigOrderCode,
               convertedOrdercode = targetOrderCode.CurrentPresentation,
               message = logText
            };
            // Exact type checks: a subclass of either item type leaves the title unset.
            if (item.GetType() == typeof(ProductItem)) {
               convEvent.title = ((ProductItem)item).Title;
            } else if (item.GetType() == typeof(ProductSubItem)) {
               convEvent.title = ((ProductSubItem)item).Title;
            }
            souvenirBag.Add(convEvent);
         } else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, targetOrderCode.CurrentPresentation)) {
            convEvent = new ConversionEvent() {
               eventType = ConversionEventType.PositionNotConverted,
               id = item.Id,
               title = item is ProductSubItem ? ((ProductSubItem)item).Title : ((ProductItem)item).Title,
               originalOrdercode = OrigOrderCode
            };
            if (!String.IsNullOrEmpty(proposedReplacement)) {
               convEvent.convertedOrdercode = translatingService.Translate(proposedReplacement);
            } else {
               convEvent.convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed");
            }
            convEvent.message = "confirm";
            souvenirBag.Add(convEvent);
         } else {
            // The code is unchanged (or a multi-version run), yet a replacement was proposed; this
            // is still reported as outdated for confirmation.
            if (!MultipleVersionConversion && !String.IsNullOrEmpty(proposedReplacement)) {
               convEvent = new ConversionEvent() {
                  eventType = ConversionEventType.PositionOutdated,
                  id = item.Id,
                  title = item is ProductSubItem ? ((ProductSubItem)item).Title : ((ProductItem)item).Title,
                  originalOrdercode = OrigOrderCode,
                  convertedOrdercode = translatingService.Translate(proposedReplacement),
                  message = "confirm"
               };
               souvenirBag.Add(convEvent);
            }

         }
      }

      /// <summary>
      /// Returns the code unchanged, so no serie prefix is stripped for accessories.
      /// </summary>
      protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC) {
         return sourceOrdercode;
      }

      /// <summary>
      /// Builds fresh data from the target serie's default order code and gives it the source
      /// item's id, so it stays tied to that item.
      /// </summary>
      protected override IProductData CreateProductData(CYSADEX.Core.IProductItem sourceProductItem, int targetSerieId) {

         IDataService dataService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IDataService>();

         SerieLegacy serieOrder = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>().GetByKey(targetSerieId);

         ICode defaultOC = dataService.GetDefaultOrderCodeBySerie(serieOrder.SerieText, serieOrder.PlugInName);

         IProductData option = dataService.GetDataBySerie<IProductData>(defaultOC, serieOrder.PlugInName);

         option.Id = sourceProductItem.Id;

         return option;
      }

      /// <summary>
      /// Every helper is asked and the loop does not stop, so the last one returning true decides
      /// the serie, the current helper and _oldOriginalSerie. OrigSerie is used only when no helper
      /// answered and CurrentSerie is empty; an empty result throws.
      /// </summary>
      protected override string GetOrigSerie(string sourceOrdercode) {
         string fallbackSerie = string.Empty;
         string origSerie = string.Empty;

         foreach (IConverterHelper converter in ConverterHelpers) {
            if (converter.TryGetOrigSerieBySerie(sourceOrdercode, out origSerie)) {
               fallbackSerie = origSerie;

               currentConverterHelper = converter;

               _oldOriginalSerie = origSerie;
            }
         }

         if (fallbackSerie == string.Empty && string.IsNullOrEmpty(CurrentSerie)) {
            fallbackSerie = OrigSerie;
         }

         if (fallbackSerie == string.Empty) {
            throw new Exception("get original serie failed");
         }

         return fallbackSerie;
      }

      /// <summary>
      /// Unlike GetOrigSerie, the first helper returning true wins and the method returns at once.
      /// </summary>
      protected override int GetTargetSerieId(string sourceOrdercode) {
         string targetSerie = string.Empty;

         foreach (IConverterHelper converter in ConverterHelpers) {
            if (converter.TryGetSerieNameBySerie(sourceOrdercode, out targetSerie)) {
               int result = GetSerieIdBySerie(targetSerie);

               currentConverterHelper = converter;

               return result;
            }
         }

         throw new Exception("get target serie failed");
      }

      /// <summary>
      /// Collects series whose alias matches serieAlias in a LIKE search with the placeholder on
      /// the right, and which have a plug-in name, each mapped to its default order code version.
      /// </summary>
      protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias) {
         Dictionary<SerieLegacy, string> serieDict = new Dictionary<SerieLegacy, string>();
         ISerieRepository serieRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
         IWhereCondition searchSerieCondition = new AndCondition(new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias, LikePlaceholder.Right),
            new NotNullCondition(SerieLegacy.Column.PlugInName));
         foreach (SerieLegacy s in serieRepository.Where(searchSerieCondition)) {
            try {
               IOrderCodeRepository ocRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
               IWhereCondition ocCondition = new AndCondition(new EqualCondition(OrderCodeLegacy.Column.SerieID, s.SerieID),
                  new EqualCondition(OrderCodeLegacy.Column.IsDefault, true));

               // && binds tighter than ||: a series qualifies either by text starting with "<" and
               // not ending in "Gen", or by being one of the two named series. These skip the
               // market area check.
               if (s.SerieText.StartsWith("<") && !s.SerieText.EndsWith("Gen") || new string[] { "DR30-2014", "DID600B-L-2014" }.Contains(s.SerieText)) {
                  // Any exception in this body ends the whole call with the duplicate-version
                  // message: SingleOrDefault meeting several defaults, Add meeting a key twice, or
                  // a missing default order code. The inner exception is not passed on.
                  OrderCodeLegacy orderCode = ocRepository.Where(ocCondition).SingleOrDefault();
                  serieDict.Add(s, orderCode.Version);
               }

               else {
                  // All other series are kept only if the market area for the configured country
                  // lists them.
                  string marketareas = SettingsUnitsValues.GetMarketAreaForCountry(CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.Settings.ISettingsService>()
                  .GetSettings<CYSADEX.Core.Settings.Data.SettingsUnitsData>().CountryObject.Iso2LetterCode);
                  CreaterelevantSerieDictionary(serieDict, s, ocRepository, ocCondition, marketareas);
               }
            }
            catch (Exception) {
               throw new Exception($"Duplicated Version of a serie alias {serieAlias}");
            }
         }

         return serieDict;
      }

      /// <summary>
      /// Requires exactly LabControlAccessoriesData, so a subclass or null throws. Only sub items
      /// record the order code they were converted from. The result is saved through the project
      /// service.
      /// </summary>
      private void RetrieveDataObject(IItem item, XDocument xmlDocument, LabControlAccessoriesData data) {
         OriginalSeriesName = _oldOriginalSerie;


         LabControlAccessoriesData DataLabControlAccessories = null;
         if ((data != null) && data.GetType() == typeof(LabControlAccessoriesData)) {
            DataLabControlAccessories = data as LabControlAccessoriesData;
            if (item.GetType() == typeof(ProductSubItem)) {
               DataLabControlAccessories.IsConvertedFrom = ((ProductSubItem)item).OrderCode;
            }
            // The double read from "_Quantity" is truncated by the cast, e.g. 2.7 becomes 2.
            DataLabControlAccessories.Quantity = ((short)GetDoubleValue(xmlDocument, "_Quantity"));
         } else {
            throw new Exception("LabControl data retrieving failed");
         }


         CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(DataLabControlAccessories);
      }

      /// <summary>
      /// Adds the serie only when it has a default order code and the market area has a non-empty
      /// node description whose Serie equals its text.
      /// </summary>
      protected override void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s, IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea) {
         var nodeDescription = CommonServiceLocator.ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea)
             .Where(n => !string.IsNullOrEmpty(n.Serie) && n.Serie == s.SerieText)
             .Select(n => new { n.Serie, n.Titel })
             .Distinct();

         OrderCodeLegacy orderCode = ocRepository.Where(ocCondition).SingleOrDefault();

         // Materialises the distinct Serie/Titel query; any match lets the serie in.
         if (orderCode != null && nodeDescription.ToList().Count > 0) {
            serieDict.Add(s, orderCode.Version);
         }
      }

      /// <summary>
      /// Only items whose id is in the bag are deleted. For a sub item, the parent's data is first
      /// synchronised with null before the delete.
      /// </summary>
      protected override void RemoveAllProjectItems<T>(IItem item, XDocument xmlDocument, T souvenirBag) {

         IProjectService service = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();

         if (souvenirBag.Contains(item.Id)) {
            if (item.GetType() == typeof(ProductSubItem)) {
               ProductSubItem dps = (ProductSubItem)item;
               IProductData parentData = service.GetDataById<IProductData>(dps.Parent.Id);
               parentData.SynchronizeWithProject(null);

               service.DeleteItem(item.Id);
            } else {
               service.DeleteItem(item.Id);
            }
         }
      }
   }
}
