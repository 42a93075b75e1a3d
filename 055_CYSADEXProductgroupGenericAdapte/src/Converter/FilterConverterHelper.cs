/*
 * Maps a legacy filter order code to two strings by its leading characters. TryGetOrigSerieBySerie
 * yields either a serie key such as "<2.4.0ACF" or the marker REMOVE_POSITION.
 * TryGetSerieNameBySerie yields a target serie name ending in "-2014". Both walk a similar chain
 * of prefix tests and check longer prefixes before the shorter ones they start with. Both return
 * false with an empty out value when no prefix matches. ContainsSerie supplies the list-based
 * prefix test that marks positions for removal, and GetSerieDueToMarketArea throws
 * NotSupportedException.
 */
using System.Collections.Generic;
using System.Linq;

using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Service;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    internal class FilterConverterHelper : IConverterHelper
    {
        internal FilterConverterHelper()
        {
        }

        /// <summary>
        /// Checks run top to bottom and the first matching prefix wins, so "ACFC123" gives
        /// "&lt;2.4.0ACFC" and never the plain "&lt;2.4.0ACF". A null code throws at the first
        /// StartsWith.
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            bool returnValue = true;
            origSerie = string.Empty;

            List<string> series = new List<string>();
            // Prefixes whose positions are removed. ContainsSerie stops at the first match, so the
            // order of entries and any repeats in this list do not change the outcome.
            string[] analog="PFG;PFS;PFC;PFN;TFW;TFM;TFP;FMC;FMR;FMP;ZL;PFC;PFS;PFN;PFG;MFI;MFE;MFC;MFCA;MFPCR;FHD;FMD".Split( new[] { ';' });
            series.AddRange(analog);

            if (sourceOrdercode.StartsWith("ACF"))
            {
                if (sourceOrdercode.StartsWith("ACFC"))
                {
                    origSerie = "<2.4.0ACFC";
                }
                else if (sourceOrdercode.StartsWith("ACFI"))
                {
                    origSerie = "<2.4.0ACFI";
                }
                else
                {
                    origSerie = "<2.4.0ACF";
                }
            }
            else if (sourceOrdercode.StartsWith("DCA"))
            {
                origSerie = "<2.4.0DCA";
            }
            else if (sourceOrdercode.StartsWith("KSFSSP"))
            {
                // KSFSSP is tested before KSFS and KSF because those shorter prefixes would also
                // match a "KSFSSP..." code.
                origSerie = "<2.4.0KSFSSP";
            }
            else if (sourceOrdercode.StartsWith("KSFS"))
            {
                origSerie = "<2.4.0KSFS";
            }
            else if (sourceOrdercode.StartsWith("KSF"))
            {
                origSerie = "<2.4.0KSF";
            }
            else if (sourceOrdercode.StartsWith("MF"))
            {
                // Every code starting with "MFP" is removed. Other MF codes are removed only when
                // they start with a listed prefix such as "MFI"; otherwise they map to "<2.4.0MF",
                // e.g. "MFX1" gives "<2.4.0MF".
                if (sourceOrdercode.StartsWith("MFP"))
                {
                    if (sourceOrdercode.StartsWith("MFPCRX"))
                    {
                        origSerie = "REMOVE_POSITION";
                    }
                    else if (sourceOrdercode.StartsWith("MFPCR"))
                    {
                        origSerie = "REMOVE_POSITION";
                    }
                    else
                    {
                        origSerie = "REMOVE_POSITION";
                    }
                }
                else
                {
                    if (ContainsSerie(series, sourceOrdercode))
                    {
                        origSerie = "REMOVE_POSITION";
                    }
                    else
                    {
                        origSerie = "<2.4.0MF";
                    }
                }
            }
            else if (sourceOrdercode.StartsWith("MP"))
            {
                origSerie = "<2.4.0MP";
            }
            else if (sourceOrdercode.StartsWith("SCF"))
            {
                origSerie = "<2.4.0SCF";
            }
            else if (sourceOrdercode.StartsWith("SIF"))
            {
                origSerie = "<2.4.0SIF";
            }
            else if (sourceOrdercode.StartsWith("TFC"))
            {
                // TFC is matched before the list check, so "TFC..." gets "<2.9.0TFC", while "TFW",
                // "TFM" and "TFP" codes fall through to removal.
                origSerie = "<2.9.0TFC";
            }
            else if (ContainsSerie(series, sourceOrdercode))
            {
                // Reached only by codes not caught above, e.g. "PFG10" or "ZL5", which are marked
                // for removal.
                origSerie = "REMOVE_POSITION";
            }
            else if (sourceOrdercode.StartsWith("UCA"))
            {
                origSerie = "<2.4.0UCA";
            }
            else
            {
                returnValue = false;
                origSerie = string.Empty;
            }

            return returnValue;
        }

        /// <summary>
        /// Uses the same prefix order as TryGetOrigSerieBySerie but has no removal markers, so
        /// every MF code, "MFP..." included, gives "MF-2014". Codes such as "PFG10" or "TFW1" match
        /// nothing and return false.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            bool returnValue = true;

            if (orderCode.StartsWith("ACF"))
            {
                if (orderCode.StartsWith("ACFC"))
                {
                    targetSerie = "ACFC-2014";
                }
                else if (orderCode.StartsWith("ACFI"))
                {
                    targetSerie = "ACFI-2014";
                }
                else
                {
                    targetSerie = "ACF-2014";
                }

            }
            else if (orderCode.StartsWith("DCA"))
            {
                targetSerie = "DCA-2014";
            }
            else if (orderCode.StartsWith("KSFSSP"))
            {
                targetSerie = "KSFSSP-2014";
            }
            else if (orderCode.StartsWith("KSFS"))
            {
                targetSerie = "KSFS-2014";
            }
            else if (orderCode.StartsWith("KSF"))
            {
                targetSerie = "KSF-2014";
            }
            else if (orderCode.StartsWith("MF"))
            {
                targetSerie = "MF-2014";
            }
            else if (orderCode.StartsWith("MP"))
            {
                targetSerie = "MP-2014";
            }
            else if (orderCode.StartsWith("SCF"))
            {
                targetSerie = "SCF-2014";
            }
            else if (orderCode.StartsWith("SIF"))
            {
                targetSerie = "SIF-2014";
            }
            else if (orderCode.StartsWith("TFC"))
            {
                targetSerie = "TFC-2014";
            }
            else if (orderCode.StartsWith("UCA"))
            {
                targetSerie = "UCA-2014";
            }
            else
            {
                returnValue = false;
                targetSerie = string.Empty;
            }

            return returnValue;
        }

        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Linear prefix test against each list entry: true on the first entry the code starts
        /// with, false for an empty list.
        /// </summary>
        private bool ContainsSerie(List<string> series, string sourceOrdercode)
        {
            foreach (string serie in series)
            {
                if (sourceOrdercode.StartsWith(serie))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Market area mapping is not offered here, so any call throws NotSupportedException.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            throw new System.NotSupportedException();
        }
    }
}
