/*
 * Maps legacy filter order codes to series identifiers by checking prefixes, for use by the
 * generic converter. TryGetOrigSerieBySerie returns the legacy series key that is written back
 * into the source data, or a removal mark for codes that cannot be converted.
 * TryGetSerieNameBySerie returns the target series name. Both test prefixes in a fixed order, so a
 * longer prefix is checked before a shorter one it shares. GetSerieName hands back the series
 * alias, and ContainsSerie does the prefix check against the list of unconvertible series.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Core.Services;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;

namespace CYSADEX.Productgroup.GenericAdapter.Converter {
    internal class FilterConverterHelper : IConverterHelper {
        /// <summary>
        /// Value placed in origSerie for codes that cannot be converted; callers receive it
        /// together with a true result, not false.
        /// </summary>
        private const string INVALID_POSITION_MARK = "REMOVE_POSITION";
        internal FilterConverterHelper() {}
        /// <summary>
        /// Returns true whenever a prefix matched, including matches that yield
        /// INVALID_POSITION_MARK. Only a code that matches none of the branches gives false with an
        /// empty origSerie. A null code throws on the first StartsWith.
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie) {
            bool done = true;
            origSerie = string.Empty;
            List<string> invalidSeries = new List<string>();
            // Prefixes of series treated as unconvertible; a code starting with any of them maps
            // to INVALID_POSITION_MARK unless an earlier branch has already matched it.
            string[] x = { "PFG", "PFS", "PFC", "PFN", "TFW", "TFM", "TFP", "FMC", "FMR", "FMP", "ZL", "PFC", "PFS", "PFN", "PFG", "MFI", "MFE", "MFC", "MFCA", "MFPCR", "FHD", "FMD" };
            invalidSeries.AddRange(x);
            if (sourceOrdercode.StartsWith("ACF")) {
                if (sourceOrdercode.StartsWith("ACFC")) {
                    origSerie = "<2.4.0ACFC";
                } else if (sourceOrdercode.StartsWith("ACFI")) {
                    origSerie = "<2.4.0ACFI";
                } else {
                    origSerie = "<2.4.0ACF";
                }
            } else if (sourceOrdercode.StartsWith("DCA")) {
                origSerie = "<2.4.0DCA";
            } else if (sourceOrdercode.StartsWith("KSFSSP")) {
                origSerie = "<2.4.0KSFSSP";
            } else if (sourceOrdercode.StartsWith("KSFS")) {
                origSerie = "<2.4.0KSFS";
            } else if (sourceOrdercode.StartsWith("KSF")) {
                origSerie = "<2.4.0KSF";
            } else if (sourceOrdercode.StartsWith("MF")) {
                if (sourceOrdercode.StartsWith("MFP")) {
                    if (sourceOrdercode.StartsWith("MFPCRX")) {
                        origSerie = INVALID_POSITION_MARK;
                    } else if (sourceOrdercode.StartsWith("MFPCR")) {
                        origSerie = INVALID_POSITION_MARK;
                    } else {
                        origSerie = INVALID_POSITION_MARK;
                    }
                } else if (ContainsSerie(invalidSeries, sourceOrdercode)) {
                    origSerie = INVALID_POSITION_MARK;
                } else {
                    origSerie = "<2.4.0MF";
                }
            } else if (sourceOrdercode.StartsWith("MP")) {
                origSerie = "<2.4.0MP";
            } else if (sourceOrdercode.StartsWith("SCF")) {
                origSerie = "<2.4.0SCF";
            } else if (sourceOrdercode.StartsWith("SIF")) {
                origSerie = "<2.4.0SIF";
            } else if (sourceOrdercode.StartsWith("TFC")) {
                origSerie = "<2.9.0TFC";
            } else if (ContainsSerie(invalidSeries, sourceOrdercode)) {
                origSerie = INVALID_POSITION_MARK;
            } else if (sourceOrdercode.StartsWith("UCA")) {
                origSerie = "<2.4.0UCA";
            } else {
                done = false;
                origSerie = string.Empty;
            }
            return done;
        }

        /// <summary>
        /// Follows the same prefix order as TryGetOrigSerieBySerie but returns the target series
        /// name and never the removal mark; every MF code, including those marked for removal
        /// there, maps to MF-2014.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie) {
            bool done = true;
            if (orderCode.StartsWith("ACF")) {
                if (orderCode.StartsWith("ACFC")) {
                    targetSerie = "ACFC-2014";
                } else if (orderCode.StartsWith("ACFI")) {
                    targetSerie = "ACFI-2014";
                } else {
                    targetSerie = "ACF-2014";
                }
            } else if (orderCode.StartsWith("DCA")) {
                targetSerie = "DCA-2014";
            } else if (orderCode.StartsWith("KSFSSP")) {
                targetSerie = "KSFSSP-2014";
            } else if (orderCode.StartsWith("KSFS")) {
                targetSerie = "KSFS-2014";
            } else if (orderCode.StartsWith("KSF")) {
                targetSerie = "KSF-2014";
            } else if (orderCode.StartsWith("MF")) {
                targetSerie = "MF-2014";
            } else if (orderCode.StartsWith("MP")) {
                targetSerie = "MP-2014";
            } else if (orderCode.StartsWith("SCF")) {
                targetSerie = "SCF-2014";
            } else if (orderCode.StartsWith("SIF")) {
                targetSerie = "SIF-2014";
            } else if (orderCode.Contains("TFC")) {
                targetSerie = "TFC-2014";
            } else if (orderCode.StartsWith("UCA")) {
                targetSerie = "UCA-2014";
            } else {
                done = false;
                targetSerie = string.Empty;
            }
            return done;
        }
        public string GetSerieName(IOrderCode orderCode) {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Linear scan that returns true on the first entry that is a prefix of sourceOrdercode; an
        /// empty list gives false.
        /// </summary>
        private bool ContainsSerie(List<string> series, string sourceOrdercode) {
            foreach (string item in series) {
                if (sourceOrdercode.StartsWith(item)) {
                    return true;
                }
            }
            return false;
        }
    }
}
