/*
 * Maps order codes starting with "DUK" or "TJN" to a target serie name and an original serie key;
 * any other prefix leaves the out value empty and returns false. GetSerieName returns the order
 * code's alias, and the market-area lookup throws.
 */
using System;
using CYSADEX.Core.Service;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Skins;
using System.IO.IsolatedStorage;
using System.Resources;
using CYSADEX.Core.Strings;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    internal class JetNozzlesConverterHelper : IConverterHelper
    {
        internal JetNozzlesConverterHelper()
        {
        }

        #region IConverterHelper Member

        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;

            // For example, "TJN…" gives "TJN-2014", and "DUKX…" still matches "DUK".
            if (orderCode.StartsWith("DUK"))
            {
                targetSerie = "DUK-2014";
            }
            else if (orderCode.StartsWith("TJN"))
            {
                targetSerie = "TJN-2014";
            }
            
            return !string.IsNullOrEmpty(targetSerie);
        }

        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;

            // No branch here yields the "TAKE_ORIGINAL" sentinel.
            if (sourceOrdercode.StartsWith("DUK"))
            {
                origSerie = "<2.3.0DUK";
            }
            else if (sourceOrdercode.StartsWith("TJN"))
            {
                origSerie = "<2.3.0TJN";
            }
                return !string.IsNullOrEmpty(origSerie);
        }

        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        public string GetSerieDueToMarketArea(string origSerie)
        {
            // Every call throws NotSupportedException.
            throw new NotSupportedException();
        }

        #endregion
    }
}
