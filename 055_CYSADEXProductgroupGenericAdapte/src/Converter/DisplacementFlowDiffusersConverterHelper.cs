/*
 * Maps displacement-flow diffuser order codes to serie names for the generic converter: codes
 * starting "QL-WF" target serie "QL-WF-2014", codes starting "QL-" have original serie "<2.8.0QL",
 * and a code's serie name is its alias.
 */
using System;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Model.OC;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    internal class DisplacementFlowDiffusersConverterHelper : CYSADEX.Core.Services.IConverterHelper
    {
        internal DisplacementFlowDiffusersConverterHelper()
        {
        }

        /// <summary>
        /// On false, targetSerie is set to an empty string.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            bool result = true;
            if (orderCode.StartsWith("QL-WF"))
                targetSerie = "QL-WF-2014";
            else
            { result = false; targetSerie = String.Empty; }
            return result;
        }

        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;
            // "QL-WF" codes also match here, so they get both a target serie and an original
            // serie.
            if (sourceOrdercode.StartsWith("QL-"))
            {
                origSerie = "<2.8.0QL";
            }
            return !string.IsNullOrEmpty(origSerie);
        }

        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Throws for every input, so market-area lookups must not be routed to this helper.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            throw new System.NotSupportedException();
        }
    }
}
