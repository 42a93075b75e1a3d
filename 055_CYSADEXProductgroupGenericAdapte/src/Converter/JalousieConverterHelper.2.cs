/*
 * Maps Jalousie order code prefixes to a target serie name and to an original serie key. Both
 * lookup methods use the same prefix structure, so a code resolves in one exactly when it resolves
 * in the other. JalousieToGenericConverter registers this helper when it is constructed, and
 * GetSerieDueToMarketArea is not supported.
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
    internal class JalousieConverterHelper : IConverterHelper
    {
        internal JalousieConverterHelper()
        {
        }

        #region IConverterHelper Member

        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;

            // "JZ-S" and "JZ-P" share one target serie. "JZ-AL" does not capture "JZ-LL-AL" or
            // "JZ-HL-AL", because those codes start with a different prefix.
            if (orderCode.StartsWith("JZ-S") || orderCode.StartsWith("JZ-P"))
            {
                targetSerie = "JZ-2014";
            }
            else if (orderCode.StartsWith("JZ-AL"))
            {
                targetSerie = "JZ-AL-2014";
            }
            else if (orderCode.StartsWith("JZ-LL"))
            {
                // The longer prefix is tested first inside the branch, so "JZ-LL-AL…" gets its own
                // serie and every other "JZ-LL…" code falls back to "JZ-LL-2014".
                if (orderCode.StartsWith("JZ-LL-AL"))
                {
                    targetSerie = "JZ-LL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-LL-2014";
                }
            }
            else if(orderCode.StartsWith("JZ-HL"))
            {
                // The same nesting as the LL branch: "JZ-HL-AL…" is separated first, and the rest
                // map to "JZ-HL-2014".
                if (orderCode.StartsWith("JZ-HL-AL"))
                {
                    targetSerie = "JZ-HL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-HL-2014";
                }
            }
            
            return !string.IsNullOrEmpty(targetSerie);
        }

        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;

            // Both "JZ-S" and "JZ-P" resolve to the single key "<2.4.11JZ-ST". No branch in this
            // method produces the "TAKE_ORIGINAL" sentinel.
            if (sourceOrdercode.StartsWith("JZ-S") || sourceOrdercode.StartsWith("JZ-P"))
            {
                origSerie = "<2.4.11JZ-ST";
            }
            else if (sourceOrdercode.StartsWith("JZ-AL"))
            {
                origSerie = "<2.4.11JZ-AL";
            }
            else if (sourceOrdercode.StartsWith("JZ-LL"))
            {
                if (sourceOrdercode.StartsWith("JZ-LL-AL"))
                {
                    origSerie = "<2.4.11JZ-LL-AL";
                }
                else
                {
                    origSerie = "<2.4.11JZ-LL";
                }
            }
            else if (sourceOrdercode.StartsWith("JZ-HL"))
            {
                if (sourceOrdercode.StartsWith("JZ-HL-AL"))
                {
                    origSerie = "<2.4.11JZ-HL-AL";
                }
                else
                {
                    origSerie = "<2.4.11JZ-HL";
                }

            }
                // Returns false for any unlisted prefix, for example "JZ-X…", which leaves
                // origSerie empty.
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
