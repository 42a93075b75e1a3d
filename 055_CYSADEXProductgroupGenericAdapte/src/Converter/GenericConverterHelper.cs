/*
 * Maps product order codes to target serie names and to origin markers, then loads stored product
 * data and adjusts it to fit the target product. TryGetSerieNameBySerie and TryGetOrigSerieBySerie
 * walk ordered prefix chains. Where the answer depends on the configured ISO code or market-area
 * country, they call GetSerieDueToMarketArea, GetOrigSerieDueToMarketArea or GetProjectCountry. A
 * serie starting with "<" makes TryReadDataFromXml write that serie into the XML's ordercode state
 * and fetch a matching SerieId before deserializing into GenericProductData. SyncProduct copies
 * loaded ProductData onto a Product, remapping strategies and patching property values per serie,
 * while FinalTuning and SwapOrderCodeOptions adjust order code options. No instance state is kept;
 * shared data comes from the service-locator settings and the OCService instance.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using NLog;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Holds no per-instance data: the fields are static, and every country or ISO lookup reads the
    /// settings service at call time. Results can therefore differ between calls if those settings
    /// change in between, and one instance can be reused freely.
    /// </summary>
    class GenericConverterHelper: IConverterHelper
    {
        /// <summary>
        /// Written to only by TryReadDataFromXml, which logs the exception when deserialization
        /// fails before returning false.
        /// </summary>
        private static readonly Logger Log = LogManager.GetLogger(typeof(GenericConverterHelper).FullName);
        /// <summary>
        /// Matches one of the five tokens only as a whole word, so in "MFP/ALU/600" the slashes act
        /// as word boundaries and it matches, while "MFP/ALUX" does not. It is compiled once and
        /// shared through ContainsAluFrame by both mapping methods.
        /// </summary>
        private static readonly Regex AlnAluAlvAlzAlyRegex = new Regex(@"\b(ALN|ALU|ALV|ALZ|ALY)\b", RegexOptions.Compiled);
        /// <summary>
        /// Anchored at the start: PL18, an optional dash with digits, then "-CS" with an optional
        /// dash and digits. "PL18-CS" and "PL18-100-CS-2" match; "PL18/CS" and "PL18-X-CS" do not.
        /// The three PL patterns are plain strings passed to the static Regex.IsMatch at each test.
        /// </summary>
        static string pl18CsPattern = @"^PL18(-\d+)?-CS(-\d+)?";
        /// <summary>
        /// Same shape as the PL18 pattern, for PL35: "PL35-CS-1" matches, "PL35-200" does not and
        /// so maps to the plain PL35 names.
        /// </summary>
        static string pl35CsPattern = @"^PL35(-\d+)?-CS(-\d+)?";
        /// <summary>
        /// Same shape again for PL50; only a code with "-CS" directly after PL50 or after PL50 plus
        /// a dash and digits is treated as the CS variant.
        /// </summary>
        static string pl50CsPattern = @"^PL50(-\d+)?-CS(-\d+)?";
        /// <summary>
        /// Not anchored: the word boundaries let KU-K30 or L-KU-K30 be found anywhere in a code,
        /// e.g. "X/KU-K30/1". Because of this its place in the branch chains matters, since a code
        /// caught by any earlier prefix branch never reaches the regex test.
        /// </summary>
        static string kuK30Pattern = @"\b(L-KU-K30|KU-K30)\b";

        /// <summary>
        /// Instances can only be created inside this assembly; nothing needs initialising because
        /// all shared data is static or fetched per call.
        /// </summary>
        internal GenericConverterHelper()
        {

        }

        /// <summary>
        /// Walks one ordered chain of case-sensitive StartsWith tests and assigns the serie name of
        /// the first branch that matches. It returns false with an empty string only from the final
        /// else. Longer prefixes are tested inside or ahead of their shorter stems (ACFC before
        /// ACF, DLQL-AB before DLQL), so moving a branch can change results. A "DISCONTINUED"
        /// answer still returns true. For AH, AT, DCS, EL, FK-EU, FKS-EU, LVC and VAT the name
        /// depends on the configured ISO code. A null orderCode throws at the first StartsWith.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            // Starts true and is cleared only when nothing matches, so callers must look at
            // targetSerie itself to tell a usable name from "DISCONTINUED" or
            // "SILENT_DISCONTINUED".
            bool foundData = true;

            if (orderCode.StartsWith("ACF"))
            {
                // ACFC and ACFI are tested inside the ACF branch; any other ACF code, e.g.
                // "ACF-200", falls to the plain ACF name.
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
            else if (orderCode.StartsWith("ADD"))
            {
                targetSerie = "ADD-2014";

            }
            else if (orderCode.StartsWith("ADLQ"))
            {
                targetSerie = "ADLQ-2014";

            }
            else if (orderCode.StartsWith("ADLR"))
            {
                targetSerie = "ADLR-2014";

            }
            else if (orderCode.StartsWith("ADT"))
            {
                targetSerie = "ADT-2014";

            }
            else if (orderCode.StartsWith("AF"))
            {
                // AFG codes also start with AF, so they are split off inside this branch:
                // "AFG-300" gives AFG-2014, "AF-300" gives AF-2014.
                if (orderCode.StartsWith("AFG"))
                {
                    targetSerie = "AFG-2014";
                }
                else
                {
                    targetSerie = "AF-2014";

                }
            }
            else if (orderCode.StartsWith("AGS"))
            {
                targetSerie = "AGS-2014";

            }
            else if (orderCode.StartsWith("AGW"))
            {
                targetSerie = "AGW-2014";

            }
            else if (orderCode.StartsWith("AH"))
            {
                // Passes the bare prefix; GetSerieDueToMarketArea returns AH-2014_UK when the ISO
                // code is GB and AH-2014 for every other country.
                targetSerie = GetSerieDueToMarketArea("AH");

            }
            else if (orderCode.StartsWith("AIRNAMIC"))
            {
                targetSerie = "AIRNAMIC-2014";

            }
            else if (orderCode.StartsWith("AK"))
            {
                // AK-Ex and AKK are separated inside the AK branch; a code like "AK-100" gets
                // AK-2014.
                if (orderCode.StartsWith("AK-Ex"))
                {
                    targetSerie = "AK-Ex-2014";
                }
                else if (orderCode.StartsWith("AKK"))
                {
                    targetSerie = "AKK-2014";

                }
                else
                {
                    targetSerie = "AK-2014";
                }
            }
            else if (orderCode.StartsWith("ASL"))
            {
                targetSerie = "ASL-2014";

            }
            else if (orderCode.StartsWith("ASW"))
            {
                targetSerie = "ASW-2014";

            }
            else if (orderCode.StartsWith("AT"))
            {
                // Same country split as AH, giving AT-2014_UK for GB. AWT codes are not caught
                // here because "AWT" does not start with "AT".
                targetSerie = GetSerieDueToMarketArea("AT");

            }
            else if (orderCode.StartsWith("AWT"))
            {
                targetSerie = "AWT-2014";

            }
            else if (orderCode.StartsWith("BID"))
            {
                targetSerie = "BID-2014";

            }
            else if (orderCode.StartsWith("CA"))
            {
                // CAK is the only CA code with its own name; every other CA code shares CA-2014_CZ
                // with the CS branch below.
                if (orderCode.StartsWith("CAK"))
                {
                    targetSerie = "CAK-2014";
                }
                else
                {
                    targetSerie = "CA-2014_CZ";
                }
            }
            else if (orderCode.StartsWith("CB"))
            {
                // Always ends as CK-2014_CZ: GetSerieDueToMarketArea maps any input starting with
                // CB to that name whatever the country, the same name the CK branch assigns
                // directly.
                targetSerie = GetSerieDueToMarketArea("CB");

            }
            else if (orderCode.StartsWith("CF"))
            {
                // CFS and CFE are split off inside CF; other CF codes get CF-2014.
                if (orderCode.StartsWith("CFS"))
                {
                    targetSerie = "CFS-2014";

                }
                else if (orderCode.StartsWith("CFE"))
                {
                    targetSerie = "CFE-2014";
                }
                else
                {
                    targetSerie = "CF-2014";

                }
            }
            else if (orderCode.StartsWith("CK"))
            {
                targetSerie = "CK-2014_CZ";

            }
            else if (orderCode.StartsWith("CS"))
            {
                // CS codes map to the CA name, not to a CS name, matching the shared marker they
                // get in TryGetOrigSerieBySerie.
                targetSerie = "CA-2014_CZ";

            }
            else if (orderCode.StartsWith("DCA"))
            {
                targetSerie = "DCA-2014";

            }
            else if (orderCode.StartsWith("DCS"))
            {
                // With ISO code GB the passed "DCS-2014" comes back unchanged; for any other
                // country it becomes "SILENT_DISCONTINUED", which still counts as a match and
                // returns true.
                targetSerie = GetSerieDueToMarketArea("DCS-2014");

            }
            else if (orderCode.StartsWith("DD"))
            {
                targetSerie = "DD-2014";

            }
            else if (orderCode.StartsWith("DG") && !orderCode.StartsWith("DGW"))
            {
                // DGW is excluded from this branch so it reaches its own branch below; without the
                // exclusion a "DGW-..." code would end as DG2-2014. Inside, DGL, DGX and DGMOVE
                // choose the DG2 variants, and any other DG code, e.g. "DG-100", gets DG2-2014.
                if (orderCode.StartsWith("DGL"))
                {
                    targetSerie = "DG2L-2014";

                }
                else if (orderCode.StartsWith("DGX"))
                {
                    targetSerie = "DG2X-2014";

                }
                else if (orderCode.StartsWith("DGMOVE"))
                {
                    targetSerie = "DG2MOVE-2014";

                }
                else
                {
                    targetSerie = "DG2-2014";

                }
            }
            else if (orderCode.StartsWith("DGW"))
            {
                // Reachable only because the DG branch above rejects codes starting with DGW.
                targetSerie = "DGW-2014";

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
            else if (orderCode.StartsWith("DID632"))
            {
                targetSerie = "DID632-2014";

            }
            else if (orderCode.StartsWith("DID642"))
            {
                // This name has no "-2014" suffix, and SyncProduct's depth-offset list uses the
                // same unsuffixed "DID642", so the two strings must stay equal.
                targetSerie = "DID642";

            }
            else if (orderCode.StartsWith("DID-E2"))
            {
                // DID-E2-NE is tested inside DID-E2; the NE variant also has its own marker in
                // TryGetOrigSerieBySerie.
                if (orderCode.StartsWith("DID-E2-NE"))
                {
                    targetSerie = "DID-E2-NE-2014";
                }
                else
                {
                    targetSerie = "DID-E2-2014";

                }

            }
            else if (orderCode.StartsWith("DID-R"))
            {
                targetSerie = "DID-R-2014";

            }
            else if (orderCode.StartsWith("DLQ"))
            {
                if (orderCode.StartsWith("DLQL"))
                {

                    // Three levels: DLQL-AB, then DLQL, then DLQ-AK, then plain DLQ. For example
                    // "DLQL-AB-1" gives DLQL-AB-2014, "DLQL-5" gives DLQL-2014, "DLQ-9" gives
                    // DLQ-2014.
                    if (orderCode.StartsWith("DLQL-AB"))
                    {
                        targetSerie = "DLQL-AB-2014";
                    }
                    else
                    {
                        targetSerie = "DLQL-2014";
                    }

                }
                else if (orderCode.StartsWith("DLQ-AK"))
                {
                    targetSerie = "DLQ-AK-2014";

                }
                else
                {
                    targetSerie = "DLQ-2014";

                }
            }
            else if (orderCode.StartsWith("DUE"))
            {
                // DUE-M is split off inside DUE; other DUE codes get DUE-2014.
                if (orderCode.StartsWith("DUE-M"))
                {
                    targetSerie = "DUE-M-2014";
                }
                else
                {
                    targetSerie = "DUE-2014";

                }
            }
            else if (orderCode.StartsWith("DUK"))
            {
                targetSerie = "DUK-2014";

            }
            else if (orderCode.StartsWith("DUL"))
            {
                targetSerie = "DUL-2014";

            }
            else if (orderCode.StartsWith("EF"))
            {
                targetSerie = "EF-2014";

            }
            else if (orderCode.StartsWith("EK-EU"))
            {
                // The older EK-EU prefix and the EK2-EU prefix below both resolve to the same
                // EK2-EU-2014 name.
                targetSerie = "EK2-EU-2014";

            }
            else if (orderCode.StartsWith("EK2-EU"))
            {
                targetSerie = "EK2-EU-2014";

            }
            else if (orderCode.StartsWith("EK-JS"))
            {
                targetSerie = "EK-JS-2014";

            }
            else if (orderCode.StartsWith("EK-JZ"))
            {
                targetSerie = "EK-JZ-2014";

            }
            else if (orderCode.StartsWith("EL"))
            {
                // EL-UK codes get the UK name directly. Other EL codes pass "EL-2014" to
                // GetSerieDueToMarketArea, which also returns EL-UK-2014 for ISO code GB, so a GB
                // project ends with the UK name either way.
                if (orderCode.StartsWith("EL-UK"))
                {
                    targetSerie = "EL-UK-2014";
                }
                else
                {
                    targetSerie = GetSerieDueToMarketArea("EL-2014");
                }
            }
            else if (orderCode.StartsWith("EN"))
            {
                if (orderCode.StartsWith("EN-Ex"))
                {
                    targetSerie = "EN-Ex-2014";
                }
                else
                {
                    targetSerie = "EN-2014";
                }
            }
            else if (orderCode.StartsWith("FAM"))
            {
                // Every FAM code maps to the FAM-X name, regardless of what follows the prefix.
                targetSerie = "FAM-X-2014";

            }
            else if (orderCode.StartsWith("FD"))
            {
                // FDE codes are reported as "DISCONTINUED" with a true result; all other FD codes
                // get FD-2014.
                if (orderCode.StartsWith("FDE"))
                {
                    targetSerie = "DISCONTINUED";
                }
                else
                {
                    targetSerie = "FD-2014";
                }

            }
            else if (orderCode.StartsWith("FHD"))
            {
                targetSerie = "FHD-2014";

            }
            else if (orderCode.StartsWith("FK-EU"))
            {
                // The AirTransfer test is case-sensitive, so only that exact spelling selects the
                // transfer name. Other FK-EU codes pass "FK-EU-2014" and become FK2-EU-2014 for
                // DE, AT, CH, NL or GB and FKA2-EU-2014 for every other ISO code.
                if (orderCode.StartsWith("FK-EU-AirTransfer"))
                {
                    targetSerie = "FK2-EU-Transfer-2014";
                }
                else
                {
                    targetSerie = GetSerieDueToMarketArea("FK-EU-2014");
                }
            }
            else if (orderCode.StartsWith("FK2-EU"))
            {
                // Uses Contains, not StartsWith, so "/Z38DV" anywhere in the code wins over "/AA".
                // Otherwise "FK2-EU-2014" is passed to GetSerieDueToMarketArea, which matches none
                // of its prefixes (it starts with FK2, not FK-EU or FKS) and returns it unchanged.
                if (orderCode.Contains("/Z38DV"))
                {
                    targetSerie = "FK2-DV-2014";
                }
                else if (orderCode.Contains("/AA"))
                {
                    targetSerie = "FK2-EU-Transfer-2014";
                }
                else
                {
                    targetSerie = GetSerieDueToMarketArea("FK2-EU-2014");
                }
            }
            else if (orderCode.StartsWith("FKA2-EU"))
            {
                targetSerie = "FKA2-EU-2014";
            }
            else if (orderCode.StartsWith("FKR-EU"))
            {
                targetSerie = "FKR-EU-2014";

            }
            else if (orderCode.StartsWith("FKRS-EU"))
            {
                // FKRS codes are not caught by the FKR-EU branch above because "FKRS-EU" does not
                // start with "FKR-EU". This AirTransfer test spells "Airtransfer" with a
                // lower-case t.
                if (orderCode.StartsWith("FKRS-EU-Airtransfer"))
                {
                    targetSerie = "FKRS-EU-AirTran-2014";
                }
                else
                {
                    targetSerie = "FKRS-EU-2014";
                }

            }
            else if (orderCode.StartsWith("FKS-EU"))
            {
                if (orderCode.StartsWith("FKS-EU-AirTransfer"))
                {
                    targetSerie = "FKS-EU-Transfer-2014";
                }
                else
                {
                    // Passes "FKS-EU", which GetSerieDueToMarketArea maps by country exactly like
                    // FK-EU. A non-transfer FKS code therefore ends as FK2-EU-2014 or
                    // FKA2-EU-2014, never as an FKS name.
                    targetSerie = GetSerieDueToMarketArea("FKS-EU");
                }

            }
            else if (orderCode.StartsWith("FM"))
            {
                // FMP and FMR pass their full names to GetSerieDueToMarketArea, which has no
                // branch for them and returns them unchanged. Any FM code that is not FMC, FMP or
                // FMR, e.g. "FMX-1", maps to FMS-Lab-2014.
                if (orderCode.StartsWith("FMC"))
                {
                    targetSerie = "FMC-2014";

                }
                else if (orderCode.StartsWith("FMP"))
                {
                    targetSerie = GetSerieDueToMarketArea("FMP-2014");

                }
                else if (orderCode.StartsWith("FMR"))
                {
                    targetSerie = GetSerieDueToMarketArea("FMR-2014");

                }
                else
                {
                    targetSerie = "FMS-Lab-2014";

                }
            }
            else if (orderCode.StartsWith("IDB"))
            {
                targetSerie = "IDB-2014";

            }
            else if (orderCode.StartsWith("IDH"))
            {
                targetSerie = "IDH-2014";

            }
            else if (orderCode.StartsWith("ISH"))
            {
                targetSerie = "ISH-2014";

            }
            else if (orderCode.StartsWith("JZ-AL"))
            {
                targetSerie = "JZ-AL-2014";

            }
            else if (orderCode.StartsWith("JZ-HL-AL"))
            {
                targetSerie = "JZ-HL-AL-2014";

            }
            else if (orderCode.StartsWith("JZ-LL"))
            {
                // JZ-LL-AL is split off inside JZ-LL. JZ-AL and JZ-HL-AL have separate branches
                // above because neither starts with "JZ-LL".
                if (orderCode.StartsWith("JZ-LL-AL"))
                {
                    targetSerie = "JZ-LL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-LL-2014";

                }
            }
            else if (orderCode.StartsWith("KS"))
            {
                if (orderCode.StartsWith("KSF"))
                {
                    // Nested from longest to shortest: KSFSSP, KSFS, KSF, then plain KS, so
                    // "KSFSSP-1" never lands on KSFS-2014.
                    if (orderCode.StartsWith("KSFS"))
                    {
                        if (orderCode.StartsWith("KSFSSP"))
                        {
                            targetSerie = "KSFSSP-2014";
                        }
                        else
                        {
                            targetSerie = "KSFS-2014";
                        }

                    }
                    else
                    {
                        targetSerie = "KSF-2014";

                    }
                }
                else
                {
                    targetSerie = "KS-2014";

                }
            }
            else if (Regex.IsMatch(orderCode, kuK30Pattern))
            {
                // Reached only when no earlier prefix matched. The regex can then find KU-K30
                // anywhere in the code, e.g. "L-KU-K30/..." or "X/KU-K30".
                targetSerie = "KU-K30-2014";

            }
            else if (orderCode.StartsWith("LVC") && IsVariController(orderCode) || orderCode.StartsWith("LVC") && orderCode.Contains("/Easy"))
            {
                // The branch admits an LVC code only if it lacks ELAB or contains "/Easy". An LVC
                // code with ELAB and without /Easy matches no later branch and returns false.
                // Inside, GetSerieDueToMarketArea gives LVC-Vari-2014 for the thirteen listed ISO
                // codes and TVE-Vari-2014 for all others.
                targetSerie = GetSerieDueToMarketArea("LVC");

            }
            else if (orderCode.StartsWith("LVS"))
            {
                targetSerie = "LVS-2014";

            }
            else if (orderCode.StartsWith("MD"))
            {
                targetSerie = "MD-2014";

            }
            else if (orderCode.StartsWith("MF"))
            {
                if (orderCode.StartsWith("MFC"))
                {
                    // MFCA before MFC, then MFE (discontinued), MFI and MFP; any other MF code,
                    // e.g. "MF-10", gets MF-2014.
                    if (orderCode.StartsWith("MFCA"))
                    {
                        targetSerie = "MFCA-2014";
                    }
                    else
                    {
                        targetSerie = "MFC-2014";
                    }

                }
                else if (orderCode.StartsWith("MFE"))
                {
                    targetSerie = "DISCONTINUED";

                }
                else if (orderCode.StartsWith("MFI"))
                {
                    targetSerie = "MFI-2014";

                }
                else if (orderCode.StartsWith("MFP"))
                {
                    // MFPCR is chosen by prefix or, for other MFP codes, by a whole-word ALN, ALU,
                    // ALV, ALZ or ALY token. For example "MFP/ALU/1" gives MFPCR-2014, while
                    // "MFP/ALUX" gives MFP-2014.
                    if (orderCode.StartsWith("MFPCR") || ContainsAluFrame(orderCode))
                    {
                        targetSerie = "MFPCR-2014";
                    }
                    else
                    {
                        targetSerie = "MFP-2014";
                    }
                }
                else
                {
                    targetSerie = "MF-2014";

                }
            }
            else if (orderCode.StartsWith("MKA"))
            {
                // MKA codes map to the shorter MK name; the same pattern holds for RKA and XKA
                // below.
                targetSerie = "MK-2014";

            }
            else if (orderCode.StartsWith("MP"))
            {
                targetSerie = "MP-2014";

            }
            else if (orderCode.StartsWith("MS"))
            {
                // Covers every MS code including MSA, although TryGetOrigSerieBySerie gives MSA
                // its own marker.
                targetSerie = "MS-2014";

            }
            else if (orderCode.StartsWith("Orion-LØV-Sirius"))
            {
                // The prefix contains the letter Ø, so the incoming code must carry that same
                // character for the match.
                targetSerie = "Orion-LS-2014";

            }
            else if (orderCode.StartsWith("PFC"))
            {
                targetSerie = "PFC-2014";

            }
            else if (orderCode.StartsWith("PFG"))
            {
                targetSerie = "PFG-2014";

            }
            else if (orderCode.StartsWith("PFN"))
            {
                targetSerie = "PFN-2014";

            }
            else if (orderCode.StartsWith("PFS"))
            {
                targetSerie = "PFS-2014";

            }
            else if (orderCode.StartsWith("PKV"))
            {
                targetSerie = "PKV-2014";

            }
            else if (orderCode.StartsWith("PL18"))
            {
                // The anchored CS pattern separates the two names: "PL18-CS" gives PL18-CS-2014,
                // "PL18-200" gives PL18-2014.
                if (Regex.IsMatch(orderCode, pl18CsPattern))
                {
                    targetSerie = "PL18-CS-2014";
                }
                else
                {
                    targetSerie = "PL18-2014";

                }
            }
            else if (orderCode.StartsWith("PL35"))
            {
                if (Regex.IsMatch(orderCode, pl35CsPattern))
                {
                    targetSerie = "PL35-CS-2014";
                }
                else
                {
                    targetSerie = "PL35-2014";

                }
            }
            else if (orderCode.StartsWith("PL50"))
            {
                if (Regex.IsMatch(orderCode, pl50CsPattern))
                {
                    targetSerie = "PL50-CS-2014";
                }
                else
                {
                    targetSerie = "PL50-2014";

                }
            }
            else if (orderCode.StartsWith("QL-WF"))
            {
                // QL-WFM and QL-WFT are split off inside QL-WF; QL-WR and the QLE/QLF/QLI/QLV
                // codes have their own branches because none starts with "QL-WF".
                if (orderCode.StartsWith("QL-WFM"))
                {
                    targetSerie = "QL-WFM-2014";

                }
                else if (orderCode.StartsWith("QL-WFT"))
                {
                    targetSerie = "QL-WFT-2014";

                }
                else
                {
                    targetSerie = "QL-WF-2014";

                }

            }
            else if (orderCode.StartsWith("QL-WR"))
            {
                targetSerie = "QL-WR-2014";

            }
            else if (orderCode.StartsWith("QLE"))
            {
                targetSerie = "QLE-2014";

            }
            else if (orderCode.StartsWith("QLF"))
            {
                targetSerie = "QLF-2014";

            }
            else if (orderCode.StartsWith("QLI"))
            {
                targetSerie = "QLI-2014";

            }
            else if (orderCode.StartsWith("QLV"))
            {
                // QLV-360 is separated inside QLV; other QLV codes get QLV-2014.
                if (orderCode.StartsWith("QLV-360"))
                {
                    targetSerie = "QLV-360-2014";
                }
                else
                {
                    targetSerie = "QLV-2014";
                }

            }
            else if (orderCode.StartsWith("QSH"))
            {
                targetSerie = "QSH-2014";

            }
            else if (orderCode.StartsWith("RA"))
            {
                targetSerie = "RA-2014";

            }
            else if (orderCode.StartsWith("RFD"))
            {
                // RFD-V is split off inside RFD; other RFD codes get RFD-2014.
                if (orderCode.StartsWith("RFD-V"))
                {
                    targetSerie = "RFD-V-2014";
                }
                else
                {
                    targetSerie = "RFD-2014";

                }
            }
            else if (orderCode.StartsWith("RKA"))
            {
                targetSerie = "RK-2014";

            }
            else if (orderCode.StartsWith("RN"))
            {
                if (orderCode.StartsWith("RN-Ex"))
                {
                    targetSerie = "RN-Ex-2014";
                }
                else
                {
                    targetSerie = "RN-2014";

                }
            }
            else if (orderCode.StartsWith("SAL"))
            {
                targetSerie = "SAL-2014";

            }
            else if (orderCode.StartsWith("SCF"))
            {
                targetSerie = "SCF-2014";

            }
            else if (orderCode.StartsWith("SIF"))
            {
                targetSerie = "SIF-2014";

            }
            else if (orderCode.StartsWith("SL"))
            {
                targetSerie = "SL-2014";

            }
            else if (orderCode.StartsWith("TA-Silenzio"))
            {
                // The Vari-style name is chosen when the code lacks ELAB or contains "/Easy"; only
                // a code with ELAB and without /Easy gets the Lab name. For example
                // "TA-Silenzio/ELAB" gives TA-Silenzio-Lab-2014, and "TA-Silenzio/ELAB/Easy" gives
                // TA-Silenzio-2014.
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TA-Silenzio-2014";
                }
                else
                {
                    targetSerie = "TA-Silenzio-Lab-2014";
                }
            }
            else if (orderCode.StartsWith("TAM"))
            {
                targetSerie = "TAM-Lab-2014";

            }
            else if (orderCode.StartsWith("TCB-RB"))
            {
                targetSerie = "TCB-RB-2014";

            }
            else if (orderCode.StartsWith("TDF"))
            {
                targetSerie = "TDF-2014";

            }
            else if (orderCode.StartsWith("TDV"))
            {
                targetSerie = "TDV-2014";

            }
            else if (orderCode.StartsWith("TFC"))
            {
                if (orderCode.StartsWith("TFCU"))
                {
                    // TFCU codes map to a name starting with XFC rather than TFC; TFC-NE has its
                    // own name.
                    targetSerie = "XFC-2014";
                } 
                else if (orderCode.StartsWith("TFC-NE"))
                {
                    targetSerie = "TFC-NE-2014";
                }
                else
                {
                    targetSerie = "TFC-2014";

                }
            }
            else if (orderCode.StartsWith("TFM"))
            {
                targetSerie = "TFM-2014";
            }
            else if (orderCode.StartsWith("TFP"))
            {
                targetSerie = "TFP-2014";

            }
            else if (orderCode.StartsWith("TFW"))
            {
                targetSerie = "TFW-2014";

            }
            else if (orderCode.StartsWith("TID"))
            {
                targetSerie = "TID-2014";

            }
            else if (orderCode.StartsWith("TJN"))
            {
                targetSerie = "TJN-2014";

            }
            else if (orderCode.StartsWith("TR"))
            {
                // Two nested groups: TRS-K, TRS-R and TRS, then TR2M (mapped to TR2MOVE), TR2X and
                // TR2. Any other TR code, e.g. "TR-5", gets TR-2014.
                if (orderCode.StartsWith("TRS"))
                {
                    if (orderCode.StartsWith("TRS-K"))
                    {
                        targetSerie = "TRS-K-2014";
                    }
                    else if (orderCode.StartsWith("TRS-R"))
                    {
                        targetSerie = "TRS-R-2014";
                    }
                    else
                    {
                        targetSerie = "TRS-2014";
                    }

                }
                else if (orderCode.StartsWith("TR2"))
                {
                    if (orderCode.StartsWith("TR2M"))
                    {
                        targetSerie = "TR2MOVE-2014";
                    }
                    else if (orderCode.StartsWith("TR2X"))
                    {
                        targetSerie = "TR2X-2014";
                    }
                    else
                    {
                        targetSerie = "TR2-2014";
                    }
                }
                else
                {
                    targetSerie = "TR-2014";

                }

            }
            else if (orderCode.StartsWith("TS"))
            {
                if (orderCode.StartsWith("TSD"))
                {
                    // TSD-AKV, TSD-BP, TSD-CS and TSD-RA are split off inside TSD; any other TSD
                    // code gets TSD-2014, and any other TS code gets TS-2014.
                    if (orderCode.StartsWith("TSD-AKV"))
                    {
                        targetSerie = "TSD-AKV-2014";
                    }
                    else if (orderCode.StartsWith("TSD-BP"))
                    {
                        targetSerie = "TSD-BP-2014";
                    }
                    else if (orderCode.StartsWith("TSD-CS"))
                    {
                        targetSerie = "TSD-CS-2014";
                    }
                    else if (orderCode.StartsWith("TSD-RA"))
                    {
                        targetSerie = "TSD-RA-2014";
                    }
                    else
                    {
                        targetSerie = "TSD-2014";
                    }
                }
                else
                {
                    targetSerie = "TS-2014";

                }

            }
            else if (orderCode.StartsWith("TVA"))
            {
                // Same rule as TA-Silenzio: ELAB without /Easy selects the Lab name, anything else
                // the Vari name.
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVA-Vari-2014";
                }
                else
                {
                    targetSerie = "TVA-Lab-2014";
                }
            }
            else if (orderCode.StartsWith("TVE") && IsVariController(orderCode) || orderCode.StartsWith("TVE") && orderCode.Contains("/Easy"))
            {
                // The outer test admits only TVE codes that lack ELAB or contain /Easy. A TVE code
                // with ELAB and without /Easy matches no later branch and returns false. TVE-Q
                // gets its own name only when it lacks ELAB, so "TVE-Q/ELAB/Easy" ends as
                // TVE-Vari-2014.
                if (orderCode.StartsWith("TVE-Q") && IsVariController(orderCode))
                {
                    targetSerie = "TVE-Q-Vari-2014";
                }
                else
                {
                    targetSerie = "TVE-Vari-2014";
                }

            }
            else if (orderCode.StartsWith("TVJ"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVJ-Vari-2014";
                }
                else
                {
                    targetSerie = "TVJ-Lab-2014";
                }

            }
            else if (orderCode.StartsWith("TVLK"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVLK-Vari-2014";
                }
                else
                {
                    targetSerie = "TVLK-Lab-2014";
                }

            }
            else if (orderCode.StartsWith("TVR"))
            {
                // The Vari/Lab decision comes before the prefix split. TVR-Ex also needs the Vari
                // test, so "TVR-Ex/ELAB/Easy" lands on TVR-Vari-2014. The Lab side has no TVR-Ex
                // case, so "TVR-Ex/ELAB" becomes TVR-Lab-2014.
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    if (orderCode.StartsWith("TVR-Ex") && IsVariController(orderCode))
                    {
                        targetSerie = "TVR-Ex-Vari-2014";
                    }
                    else if (orderCode.StartsWith("TVRK"))
                    {
                        targetSerie = "TVRK-Vari-2014";
                    }
                    else
                    {
                        targetSerie = "TVR-Vari-2014";

                    }
                }
                else
                {
                    if (orderCode.StartsWith("TVRK"))
                    {
                        targetSerie = "TVRK-Lab-2014";
                    }
                    else
                    {
                        targetSerie = "TVR-Lab-2014";
                    }
                }

            }
            else if (orderCode.StartsWith("TVT"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVT-Vari-2014";
                }
                else
                {
                    targetSerie = "TVT-Lab-2014";
                }

            }
            else if (orderCode.StartsWith("TVZ"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVZ-Vari-2014";
                }
                else
                {
                    targetSerie = "TVZ-Lab-2014";
                }

            }
            else if (orderCode.StartsWith("TX"))
            {
                targetSerie = "TX-2014";

            }
            else if (orderCode.StartsWith("TZ-Silenzio"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TZ-Silenzio-2014";
                }
                else
                {
                    targetSerie = "TZ-Silenzio-Lab-2014";
                }
            }
            else if (orderCode.StartsWith("UCA"))
            {
                targetSerie = "UCA-2014";

            }
            else if (orderCode.StartsWith("UMR"))
            {
                targetSerie = "UMR-2014";

            }
            else if (orderCode.StartsWith("VAT"))
            {
                // GetSerieDueToMarketArea returns VAT-2014_UK for ISO code GB and VAT-2014
                // otherwise.
                targetSerie = GetSerieDueToMarketArea("VAT");

            }
            else if (orderCode.StartsWith("VD"))
            {
                // VDL, VDR and VDW (with VDW-ZA inside) are split off; any other VD code gets
                // VD-2014.
                if (orderCode.StartsWith("VDL"))
                {
                    targetSerie = "VDL-2014";
                }
                else if (orderCode.StartsWith("VDR"))
                {
                    targetSerie = "VDR-2014";
                }
                else if (orderCode.StartsWith("VDW"))
                {
                    if (orderCode.StartsWith("VDW-ZA"))
                    {
                        targetSerie = "VDW-ZA-2014";
                    }
                    else
                    {
                        targetSerie = "VDW-2014";
                    }

                }
                else
                {
                    targetSerie = "VD-2014";

                }
            }
            else if (orderCode.StartsWith("VFC"))
            {
                // VFC and VFR always map to Vari names; unlike the TV and VM branches, no ELAB
                // test is made.
                targetSerie = "VFC-Vari-2014";

            }
            else if (orderCode.StartsWith("VFL"))
            {
                targetSerie = "VFL-2014";

            }
            else if (orderCode.StartsWith("VFR"))
            {
                targetSerie = "VFR-Vari-2014";

            }
            else if (orderCode.StartsWith("VME"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "VME-Vari-2014";
                }
                else
                {
                    targetSerie = "VME-Lab-2014";
                }
            }
            else if (orderCode.StartsWith("VMLK"))
            {
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "VMLK-Vari-2014";
                }
                else
                {
                    targetSerie = "VMLK-Lab-2014";
                }
            }
            else if (orderCode.StartsWith("VMR"))
            {
                // VMRK is split off first, and each side applies the same ELAB or /Easy test to
                // choose between the Vari and Lab names.
                if (orderCode.StartsWith("VMRK"))
                {
                    if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                    {
                        targetSerie = "VMRK-Vari-2014";
                    }
                    else
                    {
                        targetSerie = "VMRK-Lab-2014";
                    }
                }
                else
                {
                    if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                    {
                        targetSerie = "VMR-Vari-2014";
                    }
                    else
                    {
                        targetSerie = "VMR-Lab-2014";
                    }
                }

            }
            else if (orderCode.StartsWith("VSD15"))
            {
                // The country check is a substring test on this comma-separated text. The value
                // from GetProjectCountry matches whenever it occurs anywhere inside it, for
                // example "UK". EP codes keep their own name whatever the country.
                string countryListAllowed = "Spain, UK, Portugal";

                if (orderCode.StartsWith("VSD15-EP"))
                {
                    targetSerie = "VSD15-EP-2014";
                }
                else if (countryListAllowed.Contains(GetProjectCountry()))
                {
                    targetSerie = "VSD15-2014";
                }
                else
                {
                    targetSerie = "DISCONTINUED";
                }
            }
            else if (orderCode.StartsWith("VSD35"))
            {
                // Same substring test with a longer text; a country not found in it makes a non-EP
                // VSD35 code "DISCONTINUED".
                string countryListAllowed = "Spain, UK, APO, Australia, China, India, Portugal, United States";

                if (orderCode.StartsWith("VSD35-EP"))
                {
                    targetSerie = "VSD35-EP-2014";
                }
                else if (countryListAllowed.Contains(GetProjectCountry()))
                {
                    targetSerie = "VSD35-2014";
                }
                else
                {
                    targetSerie = "DISCONTINUED";
                }
            }
            else if (orderCode.StartsWith("VSD50"))
            {
                // The Europe text is tested first and yields the underscore name VSD50_ES-2014,
                // the world text yields VSD50-2014, and a country in neither gives DISCONTINUED.
                // GetProjectCountry can run twice here, reading the settings each time.
                string allowedEurope = "Spain, UK";
                string allowedWorld = "APO, Australia, Brazil, China, India, Portugal, United States";

                if (orderCode.StartsWith("VSD50-EP"))
                {
                    targetSerie = "VSD50-EP-2014";
                }
                else if (allowedEurope.Contains(GetProjectCountry()))
                {
                    targetSerie = "VSD50_ES-2014";
                }
                else if (allowedWorld.Contains(GetProjectCountry()))
                {
                    targetSerie = "VSD50-2014";
                }
                else
                {
                    targetSerie = "DISCONTINUED";
                }
            }
            else if (orderCode.StartsWith("WD"))
            {
                targetSerie = "WD-2014";

            }
            else if (orderCode.StartsWith("XARTO"))
            {
                targetSerie = "XARTO-2014";

            }
            else if (orderCode.StartsWith("X-CUBE/RA-V-ZAB/SEK"))
            {
                // The X-CUBE tests use full prefixes including the slash or plus, so each RA
                // variant maps to exactly one FSL name and each SA variant to one SCHOOLAIR name.
                targetSerie = "FSL-V-ZAB/SEK-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/RA-B-ZAB/SEK"))
            {
                targetSerie = "FSL-B-ZAB/SEK-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/RA-B-ZAB+SEK"))
            {
                targetSerie = "FSL-B-ZAB+SEK-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/RA-U-ZAS"))
            {
                targetSerie = "FSL-U-ZAS-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/SA-B"))
            {
                targetSerie = "SCHOOLAIR-B-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/SA-D"))
            {
                targetSerie = "SCHOOLAIR-D-2014";
            }
            else if (orderCode.StartsWith("X-CUBE/SA-V"))
            {
                targetSerie = "SCHOOLAIR-V-2014";

            }
            else if (orderCode.StartsWith("X-GRILLE-Basic"))
            {
                targetSerie = "X-GRILLE-Basic-2014";

            }
            else if (orderCode.StartsWith("X-GRILLE-Cover"))
            {
                targetSerie = "X-GRILLE-Cover-2014";

            }
            else if (orderCode.StartsWith("X-Grille-Modular"))
            {
                // This prefix is in mixed case, unlike the upper-case GRILLE tests above; the
                // comparison is case-sensitive, so only "X-Grille-Modular" matches here.
                targetSerie = "X-Grille-Modul-2014";

            }
            else if (orderCode.StartsWith("XKA"))
            {
                targetSerie = "XK-2014";

            }
            else if (orderCode.StartsWith("XS"))
            {
                targetSerie = "XS-2014";

            }
            else if (orderCode.StartsWith("Z-LVS"))
            {
                targetSerie = "Z-LVS-2014";

            }
            else if (orderCode.StartsWith("ZL"))
            {
                if (orderCode.StartsWith("ZLKS"))
                {
                    // ZLKS and ZLW both resolve to ZLW-2014; any other ZL code gets ZL-2014.
                    targetSerie = "ZLW-2014";
                }
                else if (orderCode.StartsWith("ZLW"))
                {
                    targetSerie = "ZLW-2014";
                }
                else
                {
                    targetSerie = "ZL-2014";
                }

            }
            else
            {
                // The only path that yields false; callers receive an empty targetSerie together
                // with it.
                foundData = false;
                targetSerie = string.Empty;

            }
            return foundData;
        }
        
        /// <summary>
        /// Follows the same prefix-chain pattern but yields an origin marker. The marker is either
        /// a string beginning with "&lt;" or a keyword such as DISCONTINUED, SILENT_DISCONTINUED,
        /// DATA_ADAPT_ONLY, ADAPT_DATA_AND_OC or FORCERULES_01_04. Unmatched input falls to
        /// ADAPT_DATA_AND_OC. Some tests match finished serie names such as "AGS-2014" or
        /// "FSL-B-ZAB/SEK" as well as raw codes. The chain order differs from
        /// TryGetSerieNameBySerie, so both must be checked when adding a prefix.
        /// </summary>
        public bool TryGetOrigSerieBySerie(String sourceOrdercode, out String origSerie)
        {
            // Left empty only by the VMLK branch when the code lacks ELAB. That is the single path
            // on which the method returns false, since every other branch assigns a non-empty
            // value.
            origSerie = string.Empty;

            if (sourceOrdercode.StartsWith("ADT"))
            {
                origSerie = "<2.21.3ADTGen";
            }
            else if (sourceOrdercode.StartsWith("AGS-2014"))
            {
                // "AGS-2014_UK" also starts with "AGS-2014", so the outer test admits it and the
                // inner test separates it. Here the result is a plain serie name, not a marker.
                origSerie = sourceOrdercode.StartsWith("AGS-2014_UK") ? "SILENT_DISCONTINUED" : "AGS-2014";
            }
            else if (sourceOrdercode.StartsWith("AF-2014"))
            {
                origSerie = sourceOrdercode.StartsWith("AF-2014_UK") ? "SILENT_DISCONTINUED" : "AF-2014";
            }
            else if (sourceOrdercode.StartsWith("AFG-2014"))
            {
                origSerie = "<2.23.0AFGGen";

            }
            else if (sourceOrdercode.StartsWith("BID"))
            {
                origSerie = "<2.3.22BIDGen";

            }
            else if (sourceOrdercode.StartsWith("CA") || sourceOrdercode.StartsWith("CS"))
            {
                // CAK is the only CA code with its own value; CS codes share the CA marker, just
                // as both share CA-2014_CZ in TryGetSerieNameBySerie.
                if (sourceOrdercode.StartsWith("CAK"))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "<2.16.0CAHGen";
                }

            }
            else if (sourceOrdercode.StartsWith("CB"))
            {
                // GetOrigSerieDueToMarketArea maps any CB input to a fixed marker, so the country
                // plays no part here.
                origSerie = GetOrigSerieDueToMarketArea("CB");

            }
            else if (sourceOrdercode.StartsWith("CFE"))
            {
                origSerie = "ADAPT_DATA_AND_OC";

            }
            else if (sourceOrdercode.StartsWith("CK"))
            {
                origSerie = "<2.20.0CKGen";

            }
            else if (sourceOrdercode.StartsWith("DG"))
            {
                // Any code starting with DG enters this branch, DGW included, because it has no
                // DGW exclusion. DGL, DGX and DGMOVE get their own markers, and everything else
                // gets the DG2 marker.
                if (sourceOrdercode.StartsWith("DGL"))
                {
                    origSerie = "<2.28.0DG2LGen";

                }
                else if (sourceOrdercode.StartsWith("DGX"))
                {
                    origSerie = "<2.28.0DG2XGen";

                }
                else if (sourceOrdercode.StartsWith("DGMOVE"))
                {
                    origSerie = "<2.28.0DG2MOVEGen";

                }
                else
                {
                    origSerie = "<2.28.0DG2Gen";

                }
            }
            else if (sourceOrdercode.StartsWith("DID-E2-NE"))
            {
                // Only the NE variant is matched; other DID-E2 codes find no branch and end with
                // ADAPT_DATA_AND_OC.
                origSerie = "FORCERULES_01_04";
            }
            else if (sourceOrdercode.StartsWith("EK2-EU"))
            {
                origSerie = "<2.11.1EK2-EUGen";
            }
            else if (sourceOrdercode.StartsWith("FD"))
            {
                // FDE codes are "DISCONTINUED"; every other code starting with FD gets the FD
                // marker from the inner FD test.
                if (sourceOrdercode.StartsWith("FDE"))
                {
                    origSerie = "DISCONTINUED";
                }
                else if (sourceOrdercode.StartsWith("FD"))
                {
                    origSerie = "<2.12.0FDGen";
                }
                else
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }

            }
            else if (sourceOrdercode.StartsWith("FD"))
            {
                origSerie = "<2.12.0FDGen";

            }
            else if (sourceOrdercode.StartsWith("DCS"))
            {
                // GetOrigSerieDueToMarketArea returns DATA_ADAPT_ONLY for ISO code GB and
                // SILENT_DISCONTINUED elsewhere, mirroring the GB-only name from
                // TryGetSerieNameBySerie.
                origSerie = GetOrigSerieDueToMarketArea("DCS");

            }
            else if (sourceOrdercode.StartsWith("DLQL") && !sourceOrdercode.StartsWith("DLQL-AB"))
            {
                // DLQL-AB is excluded, so it reaches no later branch and ends with
                // ADAPT_DATA_AND_OC.
                origSerie = "<2.6.3DLQLGen";

            }
            else if (sourceOrdercode.StartsWith("DID312"))
            {
                origSerie = "<2.3.22DID312Gen";

            }
            else if (sourceOrdercode.StartsWith("DID604"))
            {
                origSerie = "<2.3.22DID604Gen";

            }
            else if (sourceOrdercode.StartsWith("DID614"))
            {
                origSerie = "<2.3.22DID614Gen";

            }
            else if (sourceOrdercode.StartsWith("DID632"))
            {
                origSerie = "<2.3.22DID632Gen";

            }
            else if (sourceOrdercode.StartsWith("DID642"))
            {
                origSerie = "<2.3.22DID642Gen";

            }
            else if (sourceOrdercode.StartsWith("DID-R"))
            {
                origSerie = "<2.3.22DID-RGen";

            }
            else if (sourceOrdercode.StartsWith("DLQ-AK"))
            {
                origSerie = "<2.3.22DLQ-AKGen";

            }
            else if (sourceOrdercode.StartsWith("DUK"))
            {
                origSerie = "<2.4.7DUKGen";

            }
            else if (sourceOrdercode.StartsWith("EK-EU"))
            {
                origSerie = "<2.9.7EK-EUGen";

            }
            else if (sourceOrdercode.StartsWith("EK-JS"))
            {
                origSerie = "<2.25.1EK-JSGen";

            }
            else if (sourceOrdercode.StartsWith("EK-JZ"))
            {
                origSerie = "<2.6.3EK-JZGen";

            }
            else if (sourceOrdercode.StartsWith("EL"))
            {
                // Every EL code, EL-UK included, gets ADAPT_DATA_AND_OC.
                origSerie = "ADAPT_DATA_AND_OC";

            }
            else if (sourceOrdercode.StartsWith("FAM"))
            {
                origSerie = "<2.19.0FAMGen";

            }
            else if (sourceOrdercode.StartsWith("FK-EU"))
            {
                // Same case-sensitive AirTransfer spelling as in TryGetSerieNameBySerie.
                if (sourceOrdercode.StartsWith("FK-EU-AirTransfer"))
                {
                    origSerie = "<2.12.0FK-EUAirGen";
                }
                else
                {
                    origSerie = "<2.12.0FK-EUGen";
                }

            }
            else if (sourceOrdercode.StartsWith("FK2-EU"))
            {
                origSerie = "<2.28.0FK2-EUGen";

            }
            else if (sourceOrdercode.StartsWith("FKA2-EU"))
            {
                origSerie = "<2.28.0FKA2-EUGen";

            }
            else if (sourceOrdercode.StartsWith("FKR-EU"))
            {
                origSerie = "<2.6.3FKR-EUGen";

            }
            else if (sourceOrdercode.StartsWith("FKRS-EU"))
            {
                if (sourceOrdercode.StartsWith("FKRS-EU-Airtransfer"))
                {
                    origSerie = "<2.11.1FKRS-EUAirGen";
                }
                else
                {
                    origSerie = "<2.6.3FKRS-EUGen";
                }

            }
            else if (sourceOrdercode.StartsWith("FKS-EU"))
            {
                origSerie = "<2.4.9FKS-EUGen";

            }
            else if (sourceOrdercode.StartsWith("FM"))
            {
                // FMC is "DISCONTINUED" here, while TryGetSerieNameBySerie gives FMC a serie name.
                // FM codes other than FMC, FMP and FMR get DATA_ADAPT_ONLY.
                if (sourceOrdercode.StartsWith("FMC"))
                {
                    origSerie = "DISCONTINUED";

                }
                else if (sourceOrdercode.StartsWith("FMP"))
                {
                    origSerie = "<2.21.0FMPGen";

                }
                else if (sourceOrdercode.StartsWith("FMR"))
                {
                    origSerie = "<2.21.0FMRGen";

                }
                else
                {
                    origSerie = "DATA_ADAPT_ONLY";

                }

            }
            else if (sourceOrdercode.StartsWith("IDB"))
            {
                origSerie = "<2.3.22IDBGen";

            }
            else if (sourceOrdercode.StartsWith("JZ-"))
            {
                // JZ-AL, JZ-HL-AL and JZ-LL-AL get markers. JZ-LL without AL gets
                // ADAPT_DATA_AND_OC, and any other "JZ-" code gets DATA_ADAPT_ONLY.
                if (sourceOrdercode.StartsWith("JZ-AL"))
                {
                    origSerie = "<2.6.3JZ-ALGen";

                }
                else if (sourceOrdercode.StartsWith("JZ-HL-AL"))
                {
                    origSerie = "<2.6.3JZ-HL-ALGen";

                }
                else if (sourceOrdercode.StartsWith("JZ-LL"))
                {
                    if (sourceOrdercode.StartsWith("JZ-LL-AL"))
                    {
                        origSerie = "<2.6.3JZ-LL-ALGen";

                    }
                    else
                    {
                        origSerie = "ADAPT_DATA_AND_OC";

                    }
                }
                else
                {
                    origSerie = "DATA_ADAPT_ONLY";

                }
            }
            else if (sourceOrdercode.StartsWith("KS"))
            {
                if (sourceOrdercode.StartsWith("KSF"))
                {
                    // KSFSSP is tested before KSFS because both start with KSFS; the order here is
                    // flat rather than nested.
                    if (sourceOrdercode.StartsWith("KSFSSP"))
                    {
                        origSerie = "<2.9.0KSFSSPGen";
                    }
                    else if (sourceOrdercode.StartsWith("KSFS"))
                    {
                        origSerie = "<2.20.0KSFSGen";
                    }
                    else
                    {
                        origSerie = "<2.20.0KSFGen";
                    }

                }
                else
                {
                    origSerie = "<2.19.0KSGen";

                }
            }
            else if (Regex.IsMatch(sourceOrdercode, kuK30Pattern))
            {
                // As in the name lookup, the unanchored regex applies only to codes no earlier
                // prefix branch claimed.
                origSerie = "<2.28.0KU-K30Gen";

            }
            else if (sourceOrdercode.StartsWith("LVC"))
            {
                // Every LVC code enters here, with or without ELAB. GetOrigSerieDueToMarketArea
                // returns DATA_ADAPT_ONLY for ISO code NO and the LVC marker for every other
                // country.
                origSerie = GetOrigSerieDueToMarketArea("LVC");

            }
            else if (sourceOrdercode.StartsWith("MFC"))
            {
                if (sourceOrdercode.StartsWith("MFCA"))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "<2.9.0MFCGen";
                }

            }
            else if (sourceOrdercode.StartsWith("MFE"))
            {
                origSerie = "DISCONTINUED";

            }
            else if (sourceOrdercode.StartsWith("MFI"))
            {
                origSerie = "<2.4.11MFIGen";

            }
            else if (sourceOrdercode.StartsWith("MFP"))
            {
                // Same MFPCR rule as the name lookup: the MFPCR prefix or a whole-word aluminium
                // token, e.g. "MFP/ALV", selects the MFPCR marker.
                if (sourceOrdercode.StartsWith("MFPCR") || ContainsAluFrame(sourceOrdercode))
                {
                    origSerie = "<2.4.11MFPCRGen";
                }
                else
                {
                    origSerie = "<2.9.0MFPGen";
                }
            }
            else if (sourceOrdercode.StartsWith("MKA"))
            {
                origSerie = "<2.14.0MKAGen";

            }
            else if (sourceOrdercode.StartsWith("MS"))
            {
                // MSA gets its own marker, while TryGetSerieNameBySerie maps MSA to the shared MS
                // name.
                if (sourceOrdercode.StartsWith("MSA"))
                {
                    origSerie = "<2.14.0MSAGen";

                }
                else
                {
                    origSerie = "<2.25.1MSGen";

                }
            }
            else if (sourceOrdercode.StartsWith("PFS"))
            {
                origSerie = "<2.4.11PFSGen";

            }
            else if (sourceOrdercode.StartsWith("PKV"))
            {
                origSerie = "<2.3.22PKVGen";

            }
            else if (sourceOrdercode.StartsWith("QL-WF"))
            {
                // QL-WFM gets a marker, QL-WFT DATA_ADAPT_ONLY, and other QL-WF codes
                // ADAPT_DATA_AND_OC.
                if (sourceOrdercode.StartsWith("QL-WFM"))
                {
                    origSerie = "<2.21.0QL-WFMGen";
                }
                else if (sourceOrdercode.StartsWith("QL-WFT"))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";
                }


            }
            else if (sourceOrdercode.StartsWith("QLI"))
            {
                origSerie = "<2.3.22QLIGen";

            }
            else if (sourceOrdercode.StartsWith("PL18"))
            {
                // CS variants found by the anchored pattern get ADAPT_DATA_AND_OC; other PL18
                // codes get the PL18 marker.
                if (Regex.IsMatch(sourceOrdercode, pl18CsPattern))
                {
                    origSerie = "ADAPT_DATA_AND_OC";
                }
                else
                {
                    origSerie = "<2.15.0PL18Gen";
                }
            }
            else if (sourceOrdercode.StartsWith("PL35"))
            {
                if (Regex.IsMatch(sourceOrdercode, pl35CsPattern))
                {
                    origSerie = "ADAPT_DATA_AND_OC";
                }
                else
                {
                    origSerie = "<2.4.11PL35Gen";
                }
            }
            else if (sourceOrdercode.StartsWith("PL50"))
            {
                if (Regex.IsMatch(sourceOrdercode, pl50CsPattern))
                {
                    origSerie = "<2.10.2PL50-CS";
                }
                else
                {
                    origSerie = "<2.21.0PL50Gen";
                }
            }
            else if (sourceOrdercode.StartsWith("QL-WR"))
            {
                origSerie = "<2.28.0QL-WRGen";

            }
            else if (sourceOrdercode.StartsWith("RA"))
            {
                origSerie = "<2.27.1RAGen";

            }
            else if (sourceOrdercode.StartsWith("TDF"))
            {
                origSerie = "<2.12.0TDFGen";

            }
            else if (sourceOrdercode.StartsWith("RFD") && !sourceOrdercode.StartsWith("RFD-V"))
            {
                // RFD-V codes are excluded and end with ADAPT_DATA_AND_OC from the final else.
                origSerie = "<2.12.0RFDGen";

            }
            else if (sourceOrdercode.StartsWith("RKA"))
            {
                origSerie = "<2.8.0RKAGen";

            }
            else if (sourceOrdercode.StartsWith("TA-Silenzio"))
            {
                // Only the ELAB test decides here; "/Easy" is not considered, so
                // "TA-Silenzio/ELAB/Easy" gets ADAPT_DATA_AND_OC.
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TA-SilenzioGen";

                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";

                }
            }
            else if (sourceOrdercode.StartsWith("TAM"))
            {
                origSerie = "ADAPT_DATA_AND_OC";

            }
            else if (sourceOrdercode.StartsWith("TCB-RB"))
            {
                origSerie = "<2.6.3TCB-RBGen";

            }
            else if (sourceOrdercode.StartsWith("TFC"))
            {
                // TFCU gets a marker, TFC-NE DATA_ADAPT_ONLY, and other TFC codes the TFC marker.
                if (sourceOrdercode.StartsWith("TFCU"))
                {
                    origSerie = "<2.23.0TFCUGen";

                }
                else if (sourceOrdercode.StartsWith("TFC-NE"))
                {
                    origSerie = "DATA_ADAPT_ONLY";

                }
                else
                {
                    origSerie = "<2.17.0TFCGen";

                }
            }
            else if (sourceOrdercode.StartsWith("TFP"))
            {
                origSerie = "<2.8.2TFPGen";

            }
            else if (sourceOrdercode.StartsWith("TR2-"))
            {
                // The prefix includes the hyphen, so TR2M and TR2X codes, like TR and TRS codes,
                // reach no branch and end with ADAPT_DATA_AND_OC.
                origSerie = "<2.28.0TR2Gen";

            }
            else if (sourceOrdercode.StartsWith("TSD"))
            {
                // Uses the non-short-circuit | operator, so all five StartsWith calls run every
                // time; the boolean result is the same as with ||. Any TSD code outside these five
                // gets the TSD marker.
                if (sourceOrdercode.StartsWith("TSD-AKV") | sourceOrdercode.StartsWith("TSD-BP") | sourceOrdercode.StartsWith("TSD-CS") | sourceOrdercode.StartsWith("TSD-ES") | sourceOrdercode.StartsWith("TSD-RA"))
                {
                    origSerie = "DATA_ADAPT_ONLY";

                }
                else
                {
                    origSerie = "<2.13.0TSDGen";

                }
            }
            else if (sourceOrdercode.StartsWith("TFW"))
            {
                origSerie = "<2.19.0TFWGen";

            }
            else if (sourceOrdercode.StartsWith("TVA"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TVA-VariGen";

                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";

                }
            }
            else if (sourceOrdercode.StartsWith("TVE") && IsVariController(sourceOrdercode) || sourceOrdercode.StartsWith("TVE") && sourceOrdercode.Contains("/Easy"))
            {
                // Same admission rule as the name lookup; a TVE code with ELAB and without /Easy
                // skips this branch and ends with ADAPT_DATA_AND_OC.
                if (sourceOrdercode.StartsWith("TVE-Q") && IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.27.1TVE-Q-VariGen";
                }
                else
                {
                    origSerie = "<2.27.1TVE-VariGen";
                }

            }
            else if (sourceOrdercode.StartsWith("TVJ"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TVJ-VariGen";

                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";

                }
            }
            else if (sourceOrdercode.StartsWith("TVLK"))
            {
                origSerie = "ADAPT_DATA_AND_OC";

            }
            else if (sourceOrdercode.StartsWith("TVR"))
            {
                // For codes without ELAB, TVR-Ex and TVRK get their own Vari markers and other TVR
                // codes get the TVR one. Codes with ELAB get the TVRK Lab marker for TVRK and
                // ADAPT_DATA_AND_OC otherwise.
                if (IsVariController(sourceOrdercode))
                {
                    if (sourceOrdercode.StartsWith("TVR-Ex") && IsVariController(sourceOrdercode))
                    {
                        origSerie = "<2.9.0TVR-Ex-VariGen";
                    }
                    else if (sourceOrdercode.StartsWith("TVRK") && IsVariController(sourceOrdercode))
                    {
                        origSerie = "<2.9.0TVRK-VariGen";
                    }
                    else if (IsVariController(sourceOrdercode))
                    {
                        origSerie = "<2.9.0TVR-VariGen";
                    }
                    else
                    {
                        origSerie = "DATA_ADAPT_ONLY";
                    }
                }
                else if (sourceOrdercode.StartsWith("TVRK") && !IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.14.0TVRK-LabGen";
                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";
                }

            }
            else if (sourceOrdercode.StartsWith("TVT"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TVT-VariGen";

                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";

                }
            }
            else if (sourceOrdercode.StartsWith("TVZ"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TVZ-VariGen";

                }
                else
                {
                    origSerie = "ADAPT_DATA_AND_OC";

                }
            }
            else if (sourceOrdercode.StartsWith("TZ-Silenzio"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TZ-SilenzioGen";

                }
                else
                {

                    origSerie = "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("UMR"))
            {
                origSerie = "<2.27.1UMRGen";

            }
            else if (sourceOrdercode.StartsWith("VDL"))
            {
                origSerie = "<2.28.0VDLGen";

            }
            else if (sourceOrdercode.StartsWith("VDW"))
            {
                origSerie = "<2.12.0VDWGen";

            }

            else if (sourceOrdercode.StartsWith("VME"))
            {
                // Both the ELAB test and "/Easy" decide here: only a code with ELAB and without
                // /Easy gets the Lab marker.
                if (!IsVariController(sourceOrdercode) && !sourceOrdercode.Contains("/Easy"))
                {
                    origSerie = "<2.9.0VMELabGen";
                }
                else
                {
                    origSerie = "<2.13.0VMEVariGen";

                }

            }
            else if (sourceOrdercode.StartsWith("VMLK"))
            {
                // Only codes with ELAB are assigned; a VMLK code without ELAB leaves origSerie
                // empty and makes the method return false.
                if (!IsVariController(sourceOrdercode))
                {
                    origSerie = "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("VMR"))
            {
                if (sourceOrdercode.StartsWith("VMRK"))
                {
                    // VMRK and VMR both use the ELAB or /Easy test. VMRK Lab codes get
                    // ADAPT_DATA_AND_OC, while VMR Lab codes get their own marker.
                    if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
                    {
                        origSerie = "<2.13.0VMRKVariGen";
                    }
                    else
                    {
                        origSerie = "ADAPT_DATA_AND_OC";
                    }
                }
                else
                {
                    if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
                    {
                        origSerie = "<2.13.0VMRVariGen";
                    }
                    else
                    {
                        origSerie = "<2.9.0VMRLabGen";
                    }

                }

            }
            else if (sourceOrdercode.StartsWith("VSD15"))
            {
                string countryListAllowed = "Spain, UK, Portugal";

                // The same substring test as in the name lookup, but with no EP split: a listed
                // country gives DATA_ADAPT_ONLY and any other gives DISCONTINUED.
                if (countryListAllowed.Contains(GetProjectCountry()))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "DISCONTINUED";
                }
            }
            else if (sourceOrdercode.StartsWith("VSD35"))
            {
                string countryListAllowed = "Spain, UK, APO, Australia, China, India, Portugal, United States";

                if (countryListAllowed.Contains(GetProjectCountry()))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "DISCONTINUED";
                }
            }
            else if (sourceOrdercode.StartsWith("VSD50"))
            {
                // One text covering the same countries as the Europe and world texts of the name
                // lookup combined, so the Europe/world split does not matter for the origin value.
                string allowedEurope = "Spain, UK, Brazil, Portugal, APO, Australia, China, India, United States";

                if (allowedEurope.Contains(GetProjectCountry()))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "DISCONTINUED";
                }
            }
            else if (sourceOrdercode.StartsWith("X-CUBE/RA-V-ZAB/SEK"))
            {
                origSerie = "<2.21FSLVZabSekGen";
            }
            else if (sourceOrdercode.StartsWith("X-CUBE/RA-B-ZAB/SEK") || sourceOrdercode.StartsWith("FSL-B-ZAB/SEK"))
            {
                // Matches both the raw X-CUBE prefix and the FSL name that TryGetSerieNameBySerie
                // produces for it.
                origSerie = "<2.23FSLBZabSekGen";
            }
            else if (sourceOrdercode.StartsWith("X-CUBE/RA-B-ZAB+SEK") || sourceOrdercode.StartsWith("FSL-B-ZAB+SEK"))
            {
                origSerie = "<2.23FSLBZab+SekGen";
            }
            else if (sourceOrdercode.StartsWith("X-CUBE/SA-B"))
            {
                origSerie = "<2.28.0SchoolairBGen";

            }
            else if (sourceOrdercode.StartsWith("X-CUBE/SA-D"))
            {
                origSerie = "<2.23Schoolair-DGen";

            }
            else if (sourceOrdercode.StartsWith("X-CUBE/SA-V"))
            {
                origSerie = "<2.27.1SchoolAirVGen";

            }
            else if (sourceOrdercode.StartsWith("X-GRILLE-Basic"))
            {
                origSerie = "<2.9.2X-GRIILE-BGen";

            }
            else if (sourceOrdercode.StartsWith("X-GRILLE-Cover"))
            {
                origSerie = "<2.9.2X-GRIILE-CGen";

            }
            else if (sourceOrdercode.StartsWith("X-Grille-Modular"))
            {
                origSerie = "<2.13.0X-GrillModGen";

            }
            else if (sourceOrdercode.StartsWith("XKA"))
            {
                origSerie = "<2.14.0XKAGen";

            }
            else if (sourceOrdercode.StartsWith("XS"))
            {
                // XSA gets its own marker; every other XS code gets the XS marker.
                if (sourceOrdercode.StartsWith("XSA"))
                {
                    origSerie = "<2.14.0XSAGen";

                }
                else
                {
                    origSerie = "<2.25.1XSGen";
                }
            }
            else if (sourceOrdercode.StartsWith("ZL"))
            {
                if (sourceOrdercode.StartsWith("ZLKS"))
                {
                    // ZLKS gets ADAPT_DATA_AND_OC, ZLW and other ZL codes get their own markers.
                    origSerie = "ADAPT_DATA_AND_OC";
                }
                else if (sourceOrdercode.StartsWith("ZLW"))
                {
                    origSerie = "<2.21.0ZLW-Gen";
                }
                else
                {
                    origSerie = "<2.11.0ZLGen";
                }

            }
            else
            {
                // Default for any code no branch claimed, which keeps the return value true.
                origSerie = "ADAPT_DATA_AND_OC";

            }

            // False only when origSerie is still empty, which in this chain happens solely in the
            // VMLK branch described above.
            return !string.IsNullOrEmpty(origSerie);
        }
        
        /// <summary>
        /// Reads the market-area country text from the unit settings through the service locator on
        /// every call. The VSD branches of both mapping methods use the result in their substring
        /// tests.
        /// </summary>
        private static string GetProjectCountry()
        {
                INodeDescriptionRepository nodeRepository = ServiceLocator.Current.GetInstance<INodeDescriptionRepository>();

                ISettingsService settings = ServiceLocator.Current.GetInstance<ISettingsService>();
                return settings.GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;           
        }
        
            
        /// <summary>
        /// Returns the alias held by the order code itself, with no prefix lookup.
        /// </summary>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Prepares and deserializes stored product XML. A serie starting with "&lt;" first
        /// rewrites the ordercode's _Serie value and the _Data SerieId in the caller's XDocument.
        /// The whole document is then read by NetDataContractSerializer into GenericProductData.
        /// Deserialization errors are logged and yield false with productData null. Errors in the
        /// preparation steps run outside the try and propagate to the caller.
        /// </summary>
        internal bool TryReadDataFromXml(XDocument xmlData, out GenericProductData productData, String serie)
        {
            // Set before anything else, so every false return, and any exception, leaves
            // productData null.
            productData = null;
            StringReader sr = null;
            XmlReader reader = null;

            // Only "<" series are written into the ordercode state; keyword values such as
            // DATA_ADAPT_ONLY leave the stored serie untouched.
            if (serie.StartsWith("<"))
            {
                ReplaceSerie(xmlData, serie);
            }

            // _Data must be a direct child of the root. If it or SerieId is missing, the id is
            // simply not rewritten.
            XElement element = GetSubElementByName(xmlData.Root, "_Data");
            if(element != null)
            {
                XElement serieId = GetSubElementByName(element, "SerieId");
                // For "<" series the stored SerieId is replaced by the SerieId of the order code
                // OCService returns for that serie, so id and serie agree when the XML is
                // deserialized.
                if(serieId != null && serie.StartsWith("<"))
                {
                    int oldSerieId = OCService.GetInstance().GetOrdercode(serie, true, true, false).SerieId;
                    serieId.SetValue(oldSerieId);
                }
            }
            
            try
            {
                // NetDataContractSerializer reads the CLR type names embedded in the XML. Simple
                // assembly style lets assemblies be matched without their exact version, and the
                // binder maps type names to types. The cast below requires the root object to be
                // GenericProductData; anything else throws InvalidCastException, which the catch
                // logs and turns into false.
                NetDataContractSerializer serializer = new NetDataContractSerializer();
                serializer.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
                serializer.Binder = new CYSADEX.Core.Extensions.KnownTypesBinder();
                // Serializes the possibly patched document back to text, so the reader sees the
                // rewritten _Serie and SerieId values.
                sr = new StringReader(xmlData.ToString());


                // Returning inside the using block still disposes the reader and then runs the
                // finally block.
                using (reader = XmlReader.Create(sr))
                {
                    productData = (GenericProductData)serializer.ReadObject(reader);
                    return true;
                }
            }
            catch (Exception ex)
            {
                // The exception is only logged; callers get no detail beyond the false result.
                Log.Error(ex);
                return false;
            }
            finally
            {
                // Closes whichever readers were created, whether reading succeeded or threw.
                if (reader != null) { reader.Close(); }
                if (sr != null) { sr.Close(); }
            }

        }

        /// <summary>
        /// Follows the path from the ordercode element (found under any of three spellings) through
        /// _State to _Serie. A missing ordercode or _State element makes this a no-op. Once _State
        /// exists it must contain _Serie, because SetValue is called on the lookup result. The
        /// value "TAKE_ORIGINAL" leaves the stored serie as it is.
        /// </summary>
        private void ReplaceSerie(XDocument xmlData, String serie)
        {
            XElement serieElement = null;

            XElement ocElement = GetOCElement(xmlData);
            if (ocElement != null)
            {
                XElement stateElement = GetSubElementByName(ocElement, "_State");
                if (stateElement != null)
                {
                    serieElement = GetSubElementByName(stateElement, "_Serie");
                    if (!serie.Equals("TAKE_ORIGINAL"))
                    {
                        serieElement.SetValue(serie);
                    }
                }
            }
        }

        /// <summary>
        /// Copies loaded ProductData onto a Product. It first patches the loaded property values
        /// and chooses the product strategy per serie or strategy, then copies unit system and
        /// filter data. Next it copies every property value while the product is in
        /// TECHNICALPROPERTYLOADED state, applies further per-serie patches and accessories, and
        /// finally resets the state to NONE. Patches on allProperties must stay before the copy
        /// loop to reach the product. strategyChanged reports whether the loaded strategy was
        /// replaced by a fallback, and later blocks can force it back to false.
        /// </summary>
        internal void SyncProduct(ProductData loadedData, Product product, out bool strategyChanged)
        {
            // Flattens all loaded property sets into one list, so lookups below search every set
            // by property id alone.
            List<TechnicalPropertyData> allProperties = new List<TechnicalPropertyData>();
            foreach (TechnicalPropertySetData set in loadedData.TechnicalPropertySets)
            {
                allProperties.AddRange(set.Properties);
            }

            // For this strategy both properties below must exist in the loaded data, because the
            // SingleOrDefault result is used without a null check.
            if (loadedData.StrategyId == Guid.Parse("72dbae07-388a-4f62-8c1b-cf4817b30b6d"))
            {
                TechnicalPropertyData set = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == Guid.Parse("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6"));
                // double.NaN.Equals is used because NaN == NaN is false, while Equals treats two
                // NaN values as equal; a stored NaN becomes 0 before being copied.
                if (double.NaN.Equals(set.Value))
                {
                    set.Value = 0;
                }

                set = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == Guid.Parse("ba195867-7ccc-4932-0002-000000000001"));
                if (double.NaN.Equals(set.Value))
                {
                    set.Value = 0;
                }
            }

            if (loadedData.SerieId == 1112 && loadedData.StrategyId == Guid.Parse("9a3ab8fb-dc72-40ce-bb23-5e86bfa89785"))
            {
                // AGS FRP 200°C is deprecated in favor of AGS FRP 350°C
                product.StrategyId = Guid.Parse("b8c603e3-3408-4748-b5d2-62118f3bdd65"); // AGS 350°C
                // This branch sets the product strategy directly and never calls
                // UpdateStrategyChoiceIfNeeded, so strategyChanged is false even though the
                // strategy was replaced.
                strategyChanged = false;

            }
            else if (new string[] { "FK2-EU-2014", "FKA2-EU-2014" }.Contains(product.Ordercode.Serie))
            {
                // Filter FK2: set Isofin_Abs = 10 instead of 5
                //       Calculate also (WRG_Rel + ImpactPRoofing_Abs + ImpactProofing2_Abs) as extra ISO-Impact to receive final result for Isofin_Abs
                int newIsofinAbs = 1;

                // These stay 0 throughout this branch, so only newIsofinAbs changes the final sum.
                double wsgRel = 0;
                double impactProofing = 0;
                double impactProofing2 = 0;

                // For strategies not listed in the switch below, the product's StrategyId is left
                // as it already was.
                strategyChanged = false;

                #region FilterLogic
                // Guid.ToString() gives lower-case hex, so it is upper-cased to match the
                // upper-case case labels.
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "CD53A1DF-CE21-4370-A62C-50609D025A88": // 09.05 FireBehaviorF90
                        product.StrategyId = Guid.Parse("2801FFDF-B0EA-471C-85B4-48FB1522B876"); // 08.05 FireBehaviorF90
                        break;
                    case "BF45812E-2116-4F32-8871-2413F1D3AB25": // 09.06 FireBehaviorF30
                        product.StrategyId = Guid.Parse("295F9792-3530-49E8-BF6A-4FAAE219DAAC"); // 08.06 FireBehaviorF30
                        break;
                    case "983748D2-9E5C-4CFB-AC6C-6B7F1CBD0C08": // 09.01 WRG
                        {
                            product.StrategyId = Guid.Parse("2801FFDF-B0EA-471C-85B4-48FB1522B876"); // 08.05 FireBehaviorF90
                            TechnicalPropertyData prop = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25"));
                            if (prop != null)
                            {
                                wsgRel = prop.Value;
                                // The cast truncates toward zero: wsgRel 2.7 gives (int)7.7 = 7,
                                // and the sum below then becomes 2 + 7 = 9. Without the property,
                                // newIsofinAbs stays 1 and the sum is 3.
                                newIsofinAbs = (int)(wsgRel + 5);
                            }
                            break;
                        }
                    case "2BB9A9A2-7948-4AF2-9410-FD55229143CE": // 09.02 WRG
                        {
                            product.StrategyId = Guid.Parse("295F9792-3530-49E8-BF6A-4FAAE219DAAC"); // 08.06 FireBehaviorF30
                            TechnicalPropertyData prop = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25"));
                            if (prop != null)
                            {
                                wsgRel = prop.Value;
                                newIsofinAbs = (int)(wsgRel + 5);
                            }
                            break;
                        }
                    default:
                        break;
                }
                #endregion

                // new value for isofin after we calculate rules again below (e.g. newIsofinAbs = 1 =5°C)
                int isofinAbs = 2 + newIsofinAbs + (int)impactProofing + (int)impactProofing2;
                // default value for target serie
                Guid targetSystemPropertyID = Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242");
                // The new value is written into the loaded property, not the product's, so it
                // reaches the product later through the copy loop; a missing property is skipped.
                TechnicalPropertyData prop2 = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == targetSystemPropertyID);
                if (prop2 != null)
                {
                    prop2.Value = isofinAbs;
                }
            }
            else if (new string[] { "EL-2014", "WL-2014", "WT-2014", "EL-UK-2014" }.Contains(product.Ordercode.Serie))
            {
                strategyChanged = false;
                // The listed strategies are remapped directly; any other strategy falls back to
                // UpdateStrategyChoiceIfNeeded, which alone can set strategyChanged to true here.
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "788B20DE-27D9-4584-B18A-A650EC3947A7":
                        product.StrategyId = Guid.Parse("EBF78912-0D00-4288-A642-5A5AF2259E37"); // Lichtkuppel
                        break;
                    case "7FDBE118-E1EF-4E0A-88FB-ADBEB53CB821":
                        product.StrategyId = Guid.Parse("E0BB98EC-5F1B-4680-BCF8-91C0C020A791"); // Glass dome
                        break;
                    case "F8904511-35F5-4640-B26E-F8B1D3F4777F":
                        product.StrategyId = Guid.Parse("8D7D07B9-4ADD-48D3-AF8B-062954DAEE6D"); // Flachglasabdichtung
                        break;
                    case "BD5825AF-1A8C-4DAA-B40F-BE555E1952FE":
                        product.StrategyId = Guid.Parse("2A12748F-1271-4E34-9E8D-779EE4397CF1"); // Flatglass sealing
                        break;
                    case "9C806F47-C803-4BAB-94C2-D72CCFD59551":
                        product.StrategyId = Guid.Parse("31A5D176-F62D-4E35-9A11-3B7E2A80360C"); // Seamless roller shutters
                        break;
                    case "253816AB-9C39-43AB-8DBC-0598AB85F0FF":
                        product.StrategyId = Guid.Parse("8E400F83-FC63-45DD-A14F-BC2F07E56784"); // Nahtlose Rolladenabdichtung
                        break;
                    default:
                        strategyChanged = UpdateStrategyChoiceIfNeeded(loadedData, product);
                        break;
                }

                // Both property sets must exist in the loaded data, because
                // AssignTechnicalPropertyValues reads the Properties of the result without a null
                // check. Their values go straight into the product and are marked DoNotCalculate.
                TechnicalPropertySetData technicalPropertySetTemp = loadedData.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == Guid.Parse("9953f4bd-53fc-4f28-95e8-2706ec87f8d0"));
                AssignTechnicalPropertyValues(product, technicalPropertySetTemp);

                TechnicalPropertySetData TechnicalPropertySetTemp2 = loadedData.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == Guid.Parse("cd4eb93f-05ec-493c-8de8-477f1f1920c5"));
                AssignTechnicalPropertyValues(product, TechnicalPropertySetTemp2);

            }
            else
            {
                // For all other series the loaded strategy is kept if the product offers it, and
                // otherwise replaced by the product's first strategy.
                strategyChanged = UpdateStrategyChoiceIfNeeded(loadedData, product);
            }

            //all
            product.ProductUnitSystem = loadedData.UnitSystem;
            // Assigned before the serie-1701 replacement below, which then edits this copied text.
            product.ListFilterData = loadedData.ListFilterData;

            int dgltjnSerieId = 1126;
            Guid tjnPropertyId = Guid.Parse("e89713e2-0432-4763-8650-912832cad44e");

            // Reads the option presentation from the product's current order code, so the order
            // code must already hold part 04 option 01.
            if (loadedData.SerieId == dgltjnSerieId)
            {
                var tjnProperty = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == tjnPropertyId);

                // Fix für false validation if no TJN is set for DLQL, but LÜS = "z.B. Maxamuskanal DLQL-AB" default is C on width 1187 but is wrong
                if (tjnProperty != null && product.Ordercode.GetPart("04").GetOption("01").CurrentPresentation.Equals("D") && tjnProperty.Value == 0)
                {
                    // Only an exact 0 is raised, to 1; other values, NaN included, are left as
                    // loaded.
                    tjnProperty.Value += 1;
                }
            }


            // Not setting of automatic the longitudinal seam crosswise overlap to 60 mm within the OC Part 10 Option 2. This means absolutley 0 value with 0 checkboxes.
            int specialprojectproductgroup = 1701;
            // The ?. operator leaves a null ListFilterData null; otherwise every "CLADDING=-1"
            // occurrence becomes "CLADDING=0".
            if(loadedData.SerieId == specialprojectproductgroup)
            {
                // purpose: after this the database will receive these values as it's currently idle in the converting mode.
                product.ListFilterData = product.ListFilterData?.Replace("CLADDING=-1","CLADDING=0");
            }

           

            // Every value copy and adjustment below runs while the product is in this state, until
            // the reset to NONE at the end of the method.
            product.SetCalculationState(CalculationState.TECHNICALPROPERTYLOADED);

            //FC: Lüftungssystem change from WRG to Abluft causes error in FK-EU 
            foreach (var ps in product.TechnicalPropertySetsInput.Union(product.TechnicalPropertySetsInputFilter).Union(product.TechnicalPropertySetsOutput))
            {
                // Walks the union of input, filter-input and output sets and copies the unit and
                // value of each property that has a loaded counterpart with the same id.
                foreach (var prop in ps.Properties)
                {
                    try
                    {
                        // SingleOrDefault throws when two loaded properties share an id. That
                        // exception, like a failing cast to TechnicalProperty, is swallowed by the
                        // catch, and only that property is skipped.
                        var setProperty = allProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == prop.Id);
                        if (setProperty != null)
                        {
                            ((TechnicalProperty)prop).Unit = setProperty.Unit;

                            ((TechnicalProperty)prop).Value = setProperty.Value;
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }

            //Filter for SerieDLQL-AG or DI-E-NE zus. Mindesteinbautiefe wenn die Entrauchungsöffnung mit Rolltor oder -gitter ausgedtattet ist, ascii: 32.40
            if (new string[] { "DID614-2014", "DID642", "DID312-2014", "DID604-2014", "DID632-2014" ,"DID-R-2014","PL18-2014", "PL35-2014", "PL50-2014" }.Contains(product.Ordercode.Serie))
            {
                // For the listed series the installation-depth input is filled when it is missing
                // or NaN. The loaded set must exist, since its Properties are read without a null
                // check.
                Guid technicalPropertySet_ID = Guid.Parse("ba195867-7ccc-4932-a232-000000000007"); // 32.40. zus. Mindesteinbautiefe wenn die Entrauchungsöffnung mit Rolltor oder -gitter ausgedtattet ist -mm-
                Guid property_hInst_Id = Guid.Parse("b45fc9f3-f000-4e40-a392-c0e7395ba090"); // zus. Mindesteinbautiefe wenn die Entrauchungsöffnung mit Rolltor od
                TechnicalPropertySetData technicalPropertySetTempInput = loadedData.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == technicalPropertySet_ID);
                TechnicalPropertyData prop = technicalPropertySetTempInput.Properties.SingleOrDefault(p => p.TechnicalPropertyId == property_hInst_Id);
                // Worked: a loaded opening height of 100 writes 101.8. The value goes into the
                // product after the copy loop, so it replaces whatever that loop copied.
                if(prop == null || double.IsNaN(prop.Value))
                {
                    Guid property_h1_Id = Guid.Parse("ba195867-7ccc-4932-0002-000000000003"); //# 32.14 Entrauchungsöffnung -mm- DLQL/EK-JZ
                    TechnicalPropertyData prop1 = technicalPropertySetTempInput.Properties.SingleOrDefault(p => p.TechnicalPropertyId == property_h1_Id);
                    // Single requires exactly one matching set and property on the product; the
                    // loaded h1 property must also be present.
                    product.TechnicalPropertySetsInput.Single(ps => ps.Id == technicalPropertySet_ID).Properties.Single(p => p.Id == property_hInst_Id).Value = prop1.Value+1.8;
                }
            }

            // AK!! EK!! RFD adaption
            if (new string[] { "RFD-2014", "DCS-2014" }.Contains(product.Ordercode.Serie))
            {
                // Runs after the earlier strategy choice and sets strategyChanged to false for
                // these series even when UpdateStrategyChoiceIfNeeded returned true. Strategies
                // not listed keep the earlier choice.
                strategyChanged = false;
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "E4018B97-D7FF-4656-89AF-0CAFEE2CB53D": //09.09 RC  -> 09.01
                        product.StrategyId = Guid.Parse("BA195867-7CCC-4932-B232-000000000001");
                        break;
                    case "21C3D4DC-C5B5-4138-B9C9-18F4AED8BBE1": //09.10 EI30/S900 -> 09.03E
                        product.StrategyId = Guid.Parse("1853AFA9-CA3D-45F3-AB3B-1359BE9DE30D");
                        break;
                    case "DEA2BD75-1B90-498C-AB60-74FEC50944BB": //09.11 EI60/S1500 -> 09.04E
                        product.StrategyId = Guid.Parse("51C61E1A-FB23-4C54-A8E3-43270933E0F8");
                        break;
                }
            }
           
            //DID-F
            if (new string[] { "DID-F-2014" }.Contains(product.Ordercode.Serie))
            {
                // Same override pattern for DID-F; several source strategies collapse onto one
                // target each, such as the IP65 and non-IP65 pairs.
                strategyChanged = false;
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "DADFF936-591B-4108-B109-9F0999927AC2":// "09.01 NCF"
                        product.StrategyId = Guid.Parse("DE877AB6-5542-4CB3-A548-24DE2AB64EEC");
                        break;
                    case "7743764F-97AA-44A0-8A7B-1D8EC91FA333":// "09.02 US"
                        product.StrategyId = Guid.Parse("6C3C5F9D-16B0-4CF0-9BCF-3576410515AF");
                        break;
                    case "9A3AB8FB-DC72-40CE-BB23-5E86BFA89785":// "09.03 EI30/S900"
                        product.StrategyId = Guid.Parse("79A0D7FB-42ED-45BB-9A1C-12FDA6CF0BB2");
                        break;
                    case "538B2D1A-15CE-4822-A3EB-48DD542DD0A4":// "09.04 EI60/S1500"
                        product.StrategyId = Guid.Parse("1D04B961-38B0-4932-889A-BEBBC6E8AEEA");
                        break;
                    case "4DBD6B46-A3A9-4732-A51F-70B3FC124168": //"09.05 EI30-SIBF"
                    case "1185FCBD-167F-4DF3-AD75-95FCA3D959E1": //"09.13 EI30-SIBF IP65"
                        product.StrategyId = Guid.Parse("3F25257A-C4AB-4125-9AC8-C5F0A38289B3");
                        break;
                    case "55F78CFE-C78B-41BA-80A6-8D486FF1B2B3": // "09.12 EI60-SIBF"
                    case "CA09F425-D95C-40E5-8E35-B3259D5DC5FF": // "09.14 EI60-SIBF IP65"
                        product.StrategyId = Guid.Parse("099D07C8-A6D1-4A0C-B874-D82AF888F35F");
                        break;
                    case "D9D9F04E-144F-445F-A43A-6471FF076516": // "09.15 PZK"
                    case "E95D0A73-BE97-45CF-BBED-1A8BA42A2500": // "09.09 PZK IP65"
                        product.StrategyId = Guid.Parse("0C19A161-CAF1-4CFC-918B-D4B0A2018763");
                        break;
                    case "0343AC43-D9A2-4639-A93C-6D418A8F6E31": // "09.17 DIGIPEGEL"
                    case "CE8FFDA2-5ACB-4D3F-B4B6-6C162F1ED70A": // "09.08 DIGIPEGEL IP65"
                        product.StrategyId = Guid.Parse("BDED95CD-0F29-4B15-86BC-B5DBABFE6C41");
                        break;
                }
            }

            //DID-F for JZ
            if (loadedData.SerieId == 1947)
            {
                // Rebuilds an order code from the loaded ordercode state. A null result skips the
                // adjustment, leaving the value copied by the loop.
                IOrderCode oc = OCService.GetInstance().GetOrdercode(loadedData.OrdercodeState);
                if (oc != null)
                {
                    // Signature key "1" gives 3, "2" or "2C" gives 2, "3" gives 1, and "4" or any
                    // other key keeps the current product value.
                    string terminatorType = oc.GetPart("01").GetOption("03").CurrentSignature.SignaturKey;
                    Guid propId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                    // The dictionary indexer throws if the product has no property with this id.
                    double isOffenPro = product.TechnicalPropertiesByIdDict[propId].Value;

                       
                    switch (terminatorType)
                    {
                        case "1":
                            isOffenPro = 3;
                            break;
                        case "2":
                        case "2C":
                            isOffenPro = 2;
                            break;
                        case "3":
                            isOffenPro = 1;
                            break;
                        case "4":
                        default:
                            break;
                    }
                    
                    // Written back even when unchanged, so the value read just above is the
                    // fallback for keys without a mapping.
                    product.TechnicalPropertiesByIdDict[propId].Value = isOffenPro;
                }
            }

            //Accessory
            product.Data.AccessorySelection = loadedData.AccessorySelection;

            // Ends the bracket opened by TECHNICALPROPERTYLOADED; every property change above
            // happens before this reset.
            product.SetCalculationState(CalculationState.NONE);
        }

        /// <summary>
        /// Keeps the loaded strategy if the product offers it; otherwise falls back to the
        /// product's first strategy and returns true. For example, with offered strategies A and B,
        /// a loaded A gives A and false, while a loaded C gives A and true. First() throws when the
        /// product offers no strategies.
        /// </summary>
        private static bool UpdateStrategyChoiceIfNeeded(ProductData loadedData, Product product)
        {
            //fix eventual support problems:
            var aStrategyChanged = !product.Strategies.Any(s => s.Id == loadedData.StrategyId);
            
            if (aStrategyChanged)
            {
                product.StrategyId = product.Strategies.First().Id;
            }
            else
            {
                product.StrategyId = loadedData.StrategyId;
            }

            return aStrategyChanged;
        }

        /// <summary>
        /// Copies each property of the set onto the product and marks the target DoNotCalculate.
        /// The labeling property is written to a different target id; all others go to the same id.
        /// The indexer throws if the product lacks a target id.
        /// </summary>
        private static void AssignTechnicalPropertyValues(Product product, TechnicalPropertySetData selectedPropertySet)
        {
            Guid targetLabelingPropertyID = Guid.Parse("2e0995d9-d440-4288-96b8-597bf7d789ba");
            Guid targetSystemProperty_Label_ID = Guid.Parse("b1dc467c-ab2b-4c55-99af-d6b18e522678");

            foreach (var item in selectedPropertySet.Properties)
            {
                if (item.TechnicalPropertyId == targetLabelingPropertyID)
                {
                    var prop = product.TechnicalPropertiesByIdDict[targetSystemProperty_Label_ID];
                    ((TechnicalProperty)prop).DoNotCalculate = true;
                    prop.Value = item.Value;
                }
                else
                {
                    var prop = product.TechnicalPropertiesByIdDict[item.TechnicalPropertyId];
                    ((TechnicalProperty)prop).DoNotCalculate = true;
                    prop.Value = item.Value;
                }
            }
        }

        /// <summary>
        /// Tries the three spellings in order and returns the first direct child of the root found,
        /// or null when none exists.
        /// </summary>
        internal XElement GetOCElement(XDocument sourceXmlDocument)
        {
            XElement ordercodeElement = GetSubElementByName(sourceXmlDocument.Root, "_Ordercode");

            if (ordercodeElement == null)
            {
                ordercodeElement = GetSubElementByName(sourceXmlDocument.Root, "_orderCode");
            }

            if (ordercodeElement == null)
            {
                ordercodeElement = GetSubElementByName(sourceXmlDocument.Root, "_OrderCode");
            }

            return ordercodeElement;
        }

        /// <summary>
        /// Compares local names only, ignoring namespaces, and searches direct children only. It
        /// returns null when no child matches and throws InvalidOperationException when two
        /// children share the name.
        /// </summary>
        internal virtual XElement GetSubElementByName(XElement element, String elmtName)
        {
            return element.Elements().Where(el => el.Name.LocalName == elmtName).SingleOrDefault();
        }

        /// <summary>
        /// True unless "ELAB" appears anywhere in the code (case-sensitive); "/Easy" is tested
        /// separately by the callers.
        /// </summary>
        bool IsVariController(string sourceOrdercode)
        {
            return !sourceOrdercode.Contains("ELAB");
        }

        /// <summary>
        /// Selects a serie name by the configured two-letter ISO code for the prefixes handled
        /// below. Any other input is returned unchanged, e.g. "FK2-EU-2014" or "FMP-2014", because
        /// none of the prefixes match it. Branch order matters: "FKS" and "FK-EU" are checked
        /// first.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            string countryDependentIsoCode = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode;
            // String.Clone returns the same instance, so this is just the input value used as the
            // default result.
            string countryDependentSerie = (string)origSerie.Clone();

            // DE, AT, CH, NL and GB get FK2-EU-2014; any other ISO code, e.g. "FR", gets
            // FKA2-EU-2014.
            if (origSerie.StartsWith("FKS") || origSerie.StartsWith("FK-EU"))
            {
                //external, everything else - internal
                if (new[] { "DE", "AT", "CH", "NL", "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "FK2-EU-2014";
                }
                else
                {
                    countryDependentSerie = "FKA2-EU-2014";
                }
            }
            else if (origSerie.StartsWith("AH"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "AH-2014_UK";
                }
                else
                {
                    countryDependentSerie = "AH-2014";
                }
            }
            else if (origSerie.StartsWith("AT"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "AT-2014_UK";
                }
                else
                {
                    countryDependentSerie = "AT-2014";
                }
            }

            else if (origSerie.StartsWith("CB"))
            {
                // No country test: every CB input becomes CK-2014_CZ.
                countryDependentSerie = "CK-2014_CZ";
            }
            else if (origSerie.StartsWith("DCS"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "DCS-2014";
                }
                else
                {
                    // For any ISO code other than GB, e.g. "FR", DCS becomes SILENT_DISCONTINUED.
                    countryDependentSerie = "SILENT_DISCONTINUED";
                }
            }
            else if (origSerie.StartsWith("EL"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "EL-UK-2014";
                }
                else
                {
                    countryDependentSerie = "EL-2014";
                }
            }
            else if (origSerie.StartsWith("LVC"))
            {
                // ISO codes in this list get LVC-Vari-2014; every other code gets TVE-Vari-2014.
                if (new[] { "NO", "AL", "AT", "BA", "BG", "CZ", "HR", "HU", "MK", "RO", "SI", "SK", "SP" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "LVC-Vari-2014";
                }
                else
                {
                    countryDependentSerie = "TVE-Vari-2014";
                }
            }
            else if (origSerie.StartsWith("VAT"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "VAT-2014_UK";
                }
                else
                {
                    countryDependentSerie = "VAT-2014";
                }
            }

            return countryDependentSerie;
        }

        /// <summary>
        /// Country-dependent origin markers for the three prefixes used by TryGetOrigSerieBySerie;
        /// any other input is returned unchanged.
        /// </summary>
        public string GetOrigSerieDueToMarketArea(string origSerie)
        {
            string countryDependentIsoCode = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode;
            string countryDependentSerie = (string)origSerie.Clone();

            if (origSerie.StartsWith("DCS"))
            {
                if (new[] { "GB" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    countryDependentSerie = "SILENT_DISCONTINUED";
                }
            }
            else if (origSerie.StartsWith("LVC"))
            {
                // Only ISO code NO gives DATA_ADAPT_ONLY; this list is shorter than the one used
                // for the LVC serie name.
                if (new[] { "NO" }.Contains(countryDependentIsoCode))
                {
                    countryDependentSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    countryDependentSerie = "<2.14.1LVC-VariGen";
                }
            }
            else if (origSerie.StartsWith("CB"))
            {
                countryDependentSerie = "<2.16.0CBGen";
            }

            return countryDependentSerie;
        }

        /// <summary>
        /// Forces rule evaluation on one order-code option chosen by serie: part 04 option 01 for
        /// TVLK-Vari, part 10 option 01 for the listed Lab series, and part 02 option 01 for
        /// SCHOOLAIR-D. Other series are left alone. Each target option must implement
        /// ISegmentView, or the cast throws.
        /// </summary>
        public void FinalTuning(Product targetBusiness)
        {
            switch (targetBusiness.Ordercode.Serie)
            {
                case "TVLK-Vari-2014":
                    ((ISegmentView)targetBusiness.Ordercode.GetPart("04").GetOption("01")).ForceRules(true);
                    break;

                case "TVLK-Lab-2014":
                case "TVRK-Lab-2014":
                case "TVR-Lab-2014":
                case "TVJ-Lab-2014":
                case "TVT-Lab-2014":
                case "TVA-Lab-2014":
                case "TVZ-Lab-2014":
                case "TA-Silenzio-Lab-2014":
                case "TZ-Silenzio-Lab-2014":
                    ((ISegmentView)targetBusiness.Ordercode.GetPart("10").GetOption("01")).ForceRules(true);
                    break;
                case "SCHOOLAIR-D-2014":
                    ((ISegmentView)targetBusiness.Ordercode.GetPart("02").GetOption("01")).ForceRules(true);
                    break;
            }
        }

        /// <summary>
        /// True when the code contains one of the aluminium tokens as a whole word, per
        /// AlnAluAlvAlzAlyRegex.
        /// </summary>
        private static bool ContainsAluFrame(string orderCode)
        {
            return AlnAluAlvAlzAlyRegex.IsMatch(orderCode);
        }

        /// <summary>
        /// Ensures part 02 option 01 holds the larger of the two numeric presentations, so 600/800
        /// becomes 800/600 while 800/600 stays as is. The order code is changed in place and the
        /// same instance is returned, or null for null input.
        /// </summary>
        public IOrderCode SwapOrderCodeOptions(IOrderCode orderCode)
        {
            IOrderCode retVal = orderCode;

            if (orderCode != null)
            {
                IOrderCodeOption option1 = orderCode.GetPart("02").GetOption("01");
                IOrderCodeOption option2 = orderCode.GetPart("02").GetOption("02");

                // Both presentations must be integer text; anything else makes int.Parse throw
                // FormatException.
                int oldValue1 = int.Parse(option1.CurrentSignature.Presentation);
                int oldValue2 = int.Parse(option2.CurrentSignature.Presentation);
                if (oldValue1 < oldValue2)
                {
                    // Option 2's presentation is saved first because SetCurrent on option 2
                    // replaces it before option 1 is set.
                    String tmp = option2.CurrentSignature.Presentation;
                    option2.SetCurrent(option1.CurrentSignature.Presentation);
                    option1.SetCurrent(tmp);
                }
            }

            return retVal;
        }
    }
}
