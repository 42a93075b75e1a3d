/*
 * Maps a legacy accessories order code to the original serie text used to convert it. The first
 * lookup builds a cache and keeps it on the instance. The cache reads every serie with the fixed
 * alias whose text starts with "<", takes its order code, and maps each signature key of the first
 * option of part 0 to that serie text. A few hard-coded order codes then override whatever the
 * cache gave. The serie name comes straight from the order code's alias, and the target serie
 * lookup always hands back an empty name.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.SpecialAttributes;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Productgroup.GenericAdapter.Converter {
   class ELNOLORAccessoriesConverterHelper : IConverterHelper  {
      private Dictionary<string, string> _dicOldELNOLORAccessories;

      #region IConverterHelper Members

      public string GetSerieDueToMarketArea(string origSerie) {
         throw new NotSupportedException();
      }

      public string GetSerieName(IOrderCode orderCode) {
         return orderCode.SerieAlias;
      }

      public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie) {
         bool result = true;
         // This default survives when neither the cache nor any special list matches the code.
         origSerie = "TAKE_ORIGINAL";

         // Built only on the first call, so repository changes made later are not seen by this
         // instance.
         if (_dicOldELNOLORAccessories == null) {
            IOCService ocService = OCService.GetInstance();
            this._dicOldELNOLORAccessories = new Dictionary<string, string>();
            IWhereCondition search = new AndCondition(new EqualCondition(SerieLegacy.Column.SerieAlias, "JalleDor"));
            // Series are read in SerieText order and duplicate keys are skipped below, so when two
            // series share a signature key, the one whose text sorts first keeps it.
            foreach (SerieLegacy serie in CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>().Where(search).OrderBy(p => p.SerieText).ToList()) {
               if (serie.SerieText.ToString().StartsWith("<")) {
                  IOrderCode theOc = ocService.GetOrdercode(serie.SerieText, true);
                  foreach (ISignature sig in theOc.GetPart(0).GetOption(0).GetSignatures()) {
                     if (!this._dicOldELNOLORAccessories.ContainsKey(sig.SignaturKey.ToString())) {
                        this._dicOldELNOLORAccessories.Add(sig.SignaturKey.ToString(), serie.SerieText);
                     }
                  }
               }
            }
         }

         // The cached serie is used only when the key is present; otherwise the default stays.
         if (this._dicOldELNOLORAccessories.ContainsKey(sourceOrdercode)) {
            this._dicOldELNOLORAccessories.TryGetValue(sourceOrdercode, out origSerie);
         }
         #region OC specials
         // These checks run after the cache lookup, so they win even when the cache holds the
         // code; for example "EM-LON" always yields "<2.14.0EW-Lab".
         if (new string[] { "BE-SEG-01", "BE-SEG-21" }.Contains(sourceOrdercode)) {
            origSerie = "<2.4.0BE-Lab";
         }
         else if (new string[] { "PT-DPS50","PT-DPS100" }.Contains(sourceOrdercode)) {
            origSerie = "<2.4.0SE-Lab";
         }
         else if (new string[] { "EM-LON" }.Contains(sourceOrdercode)) {
           origSerie = "<2.14.0EW-Lab";
         }
         else if (new string[] { "LONFT10/FT10", "LONFT10/XF1250", "LONLS-13333", "LONLIP-3", "LONLIP-3333", "LON-TerminatorFT10", "LON-WA5/B", "BACnet Router" }.Contains(sourceOrdercode)) {
           origSerie = "CONVERTERTEXT:LonWorksNotAvailable";
         }
         #endregion
         // Always true, so a caller treats this helper as matching every order code.
         return result;
      }

      /// <summary>
      /// Always true with an empty name, so the target serie id is looked up from an empty string.
      /// </summary>
      public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie) {
         bool result = true;
         targetSerie = string.Empty;
         return result;
      }
      #endregion

      public ELNOLORAccessoriesConverterHelper() : base() {
      }
   }
}
