/*
 * Maps FK-EU order codes to one legacy air transfer series for conversion; both Try methods return
 * true only when the code starts with FK-EU.
 */
using System;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Service;

namespace CYSADEX.Productgroup.GenericAdapter.Converter {
    internal class FireDampersAirTransferConverterHelper : IConverterHelper {
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie) {
            targetSerie = string.Empty;
            if (orderCode.StartsWith("FK-EU")) {
                targetSerie = "<2.3.6FK-EU-Airtrans";
            }
            return !string.IsNullOrEmpty(targetSerie);
        }
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie) {
            origSerie = string.Empty;
            if (sourceOrdercode.StartsWith("FK-EU")) {
                origSerie = "<2.3.6FK-EU-Airtrans";
            }
            return !string.IsNullOrEmpty(origSerie);
        }
        public string GetSerieName(IOrderCode orderCode) {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Replaces the whole value, not just its prefix: any series starting with
        /// FK-EU-Airtransfer becomes exactly FK2-EU-Airtransfer, and other series are returned
        /// unchanged.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie) {
            if (origSerie.StartsWith("FK-EU-Airtransfer")) {
                origSerie = "FK2-EU-Airtransfer";
            }
            return origSerie;
        }
    }
}
