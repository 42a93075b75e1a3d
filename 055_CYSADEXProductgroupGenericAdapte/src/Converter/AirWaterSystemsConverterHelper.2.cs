/*
 * Maps the start of an air-water-system order code to a serie name in two ways: one method gives
 * the target serie name, the other gives the original serie key used to rebuild the legacy order
 * code. Both methods test prefixes in a fixed order and report success only when some branch
 * assigned a value, leaving the out value empty otherwise. GetSerieName reads the alias straight
 * off an order code, while the market-area lookup is not supported and throws.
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
    internal class AirWaterSystemsConverterHelper : IConverterHelper
    {
        internal AirWaterSystemsConverterHelper()
        {
        }


        /// <summary>
        /// Tests prefixes top to bottom and keeps the first hit, so "DID604-…" yields
        /// "DID604-2014". A code such as "DID-E…" or "DID300…" matches no branch here and returns
        /// false with an empty target. A null orderCode throws at the first StartsWith call.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;

            if (orderCode.StartsWith("BID"))
            {
                targetSerie = "BID-2014";
            }
            else if (orderCode.StartsWith("DID-R"))
            {
                targetSerie = "DID-R-2014";
            }
            else if (orderCode.StartsWith("DID312"))
            {
                targetSerie = "DID312-2014";
            }
            else if (orderCode.StartsWith("DID604"))
            {
                targetSerie = "DID604-2014";
            }
            else if (orderCode.StartsWith("DID614"))
            {
                targetSerie = "DID614-2014";
            }
            else if (orderCode.StartsWith("DID600B-L"))
            {
                targetSerie = "DID600B-L-2014";
            }
            else if (orderCode.StartsWith("DID632"))
            {
                targetSerie = "DID632-2014";
            }
            else if (orderCode.StartsWith("IDH"))
            {
                targetSerie = "IDH-2014";
            }
            else if (orderCode.StartsWith("QLI"))
            {
                targetSerie = "QLI-2014";
            }
            else if (orderCode.StartsWith("PKV"))
            {
                targetSerie = "PKV-2014";
            }
            
            // Success is judged only by whether a branch filled targetSerie, not by a separate
            // flag.
            return !string.IsNullOrEmpty(targetSerie);
        }

        /// <summary>
        /// Resolves the original serie key for a source order code; "DID-R" is tested before the
        /// broad DID group, so it never reaches the nested DID checks below.
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;

            if (sourceOrdercode.StartsWith("BID"))
            {
                origSerie = "<2.3.18BID";
            }
            else if (sourceOrdercode.StartsWith("DID-R"))
            {
                origSerie = "<2.3.10DID-R";
            }
            else if (sourceOrdercode.StartsWith("IDH"))
            {
                origSerie = "<2.3.18IDH";
            }
            else if (sourceOrdercode.StartsWith("DID-E") || 
                     sourceOrdercode.StartsWith("DID3") || 
                     sourceOrdercode.StartsWith("DID6")) 
            {
                // Within the group opened by "DID-E", "DID3" or "DID6", the specific series are
                // tested first; any other code in that group, such as "DID-E…" or "DID300…", falls
                // to the sentinel branch.
                if (sourceOrdercode.StartsWith("DID312")) {
                    origSerie = "<2.3.18DID312";
                } else if (sourceOrdercode.StartsWith("DID604")) {
                    origSerie = "<2.3.18DID604";
                }
                else if (sourceOrdercode.StartsWith("DID600B-L"))
                {
                    origSerie = "<2.10.3DID600B-L";
                }
                
                else if (sourceOrdercode.StartsWith("DID632"))
                {
                    origSerie = "<2.3.18DID632";
                }
                else if (sourceOrdercode.StartsWith("DID614"))
                {
                    origSerie = "<2.3.18DID614";
                }
                else
                {
                    // The converters in this document treat "TAKE_ORIGINAL" as a signal to keep
                    // the source serie rather than replace it, and this branch still makes the
                    // method return true.
                    origSerie = "TAKE_ORIGINAL";
                }
            }
            else if (sourceOrdercode.StartsWith("QLI"))
            {
                origSerie = "<2.3.18QLI";
            }
            else if (sourceOrdercode.StartsWith("PKV"))
            {
                origSerie = "<2.3.22PKVGen";
            }

                // Returns false only when no branch above matched, for example for a code starting
                // with "XYZ".
                return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Returns the alias without checking it, so the caller sees whatever SerieAlias holds.
        /// </summary>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Every call throws NotSupportedException, so callers must not use this helper for
        /// market-area lookups.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            throw new NotSupportedException();
        }
    }
}
