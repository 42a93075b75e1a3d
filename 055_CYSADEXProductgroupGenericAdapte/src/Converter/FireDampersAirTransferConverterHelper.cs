/*
 * Maps "FK-EU" order codes to "<2.3.6FK-EU-Airtrans" for both serie lookups and returns false with
 * an empty value otherwise; it also renames the "FK-EU-Airtransfer" serie by market area.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    internal class FireDampersAirTransferConverterHelper : IConverterHelper
    {
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;

            if (orderCode.StartsWith("FK-EU"))
            {
                targetSerie = "<2.3.6FK-EU-Airtrans";
            }

            return !string.IsNullOrEmpty(targetSerie);
        }

        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;

            if (sourceOrdercode.StartsWith("FK-EU"))
            {
                origSerie = "<2.3.6FK-EU-Airtrans";
            }

            return !string.IsNullOrEmpty(origSerie);
        }

        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        public string GetSerieDueToMarketArea(string origSerie)
        {
            // A matching serie is replaced whole, so "FK-EU-Airtransfer-X" becomes
            // "FK2-EU-Airtransfer"; other series come back unchanged.
            if (origSerie.StartsWith("FK-EU-Airtransfer"))
            {
                origSerie = "FK2-EU-Airtransfer";
            }

            return origSerie;
        }
    }
}
