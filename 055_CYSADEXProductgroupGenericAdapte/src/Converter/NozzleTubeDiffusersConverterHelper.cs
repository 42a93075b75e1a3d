/*
 * Maps order codes that begin with "DR30" to a fixed target series name and a fixed
 * original-series string. Each Try method returns false with an empty output for any other prefix,
 * so a converter can ask its helpers in turn and take the first one that matches.
 */
using System;

using CYSADEX.Core;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    internal class NozzleTubeDiffusersConverterHelper : IConverterHelper
    {
        internal NozzleTubeDiffusersConverterHelper()
        {
        }

        /// <summary>
        /// Works with Orderode of new converted OC 
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            bool sRet = true;

            // The check is case-sensitive and uses the current culture. A null orderCode throws
            // before any output is assigned.
            if (orderCode.StartsWith("DR30"))
            {
                targetSerie = "DR30-2014";
            }
            else
            {
                sRet = false;
                targetSerie = string.Empty;
            }

            return sRet;
        }

        /// <summary>
        /// Works with Orderode of new Serie
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;

            if (sourceOrdercode.StartsWith("DR30"))
            {
                origSerie = "<2.9.0DR30";
            }

            // Success is derived from the output rather than tracked separately: only a DR30
            // prefix leaves origSerie non-empty.
            return !string.IsNullOrEmpty(origSerie);
        }
        
        public string GetSerieName(IOrderCode orderCode)
        {
            // The alias is returned exactly as the order code holds it.
            return orderCode.SerieAlias;
        }

        public string GetSerieDueToMarketArea(string origSerie)
        {
            throw new NotImplementedException();
        }
    }
}
