/*
 * Maps product order codes to target series names and to markers that say how stored product data
 * should be treated, then rebuilds a business product from that stored data.
 * TryGetSerieNameBySerie and TryGetOrigSerieBySerie work through long chains of prefix tests. Some
 * branches defer to IsVariController, and others to the project's country or market area, which is
 * read through the service locator. TryReadDataFromXml rewrites the serie and SerieId inside a
 * stored XML document when it is given a '<'-prefixed serie, then deserializes the document into
 * GenericProductData. SyncProduct copies strategy, unit system, filter text, technical property
 * values and accessory selection from loaded ProductData into a Product, applying serie- and
 * strategy-specific remaps, and FinalTuning can then force option rules for a few series.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using System.IO;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using CommonServiceLocator;

using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using Tools;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Business.Product;
using CYSADEX.Data.Product.Models;
using CYSADEX.Business.Product.Objects;

using CYSADEX.Core.Settings;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;

using NLog;


namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    #region ADAPTER
    /// <summary>
    /// Apart from the static logger, these members keep no state of their own, and every
    /// country-dependent answer is read from the settings service again on each call.
    /// </summary>
    internal class GenericConverterHelper : IConverterHelper
    {
        /// <summary>
        /// Shared logger; TryReadDataFromXml writes deserialization exceptions here and returns
        /// false instead of letting them escape.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(GenericConverterHelper).FullName);
        /// <summary>
        /// Internal, so only code in the same assembly can create the helper.
        /// </summary>
        internal GenericConverterHelper() { }

        /// <summary>
        /// Chooses the target serie by testing prefixes of orderCode in order, and the first outer
        /// branch that matches decides. Nested tests check the longer prefix before falling back to
        /// the shorter one, so 'ACFC...' becomes ACFC-2014 while 'ACFX...' becomes ACF-2014. All
        /// tests are case-sensitive StartsWith or Contains calls on orderCode, so a null code
        /// throws. Every recognised prefix returns true, including branches whose result is
        /// DISCONTINUED. Only a code that no branch claims returns false, with an empty
        /// targetSerie.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            // Stays true unless the final else is reached; every path assigns targetSerie, as the
            // out parameter requires.
            var success = true;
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
                // Country-dependent: GetSerieDueToMarketArea returns AF-2014_UK when the settings'
                // two-letter country code is GB and AF-2014 otherwise. AH, AT and VAT are handled
                // the same way further down.
                targetSerie = GetSerieDueToMarketArea("AF");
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
                targetSerie = GetSerieDueToMarketArea("AH");
            }

            else if (orderCode.StartsWith("AIRNAMIC"))
            {
                targetSerie = "AIRNAMIC-2014";
            }

            else if (orderCode.StartsWith("AK"))
            {
                // AK-Ex and AKK are tested before the plain AK result, so 'AK-Ex...' never lands
                // in AK-2014.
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
                if (orderCode.StartsWith("CAK"))
                {
                    targetSerie = "CAK-2014";
                }
                else
                {
                    // CA codes other than CAK, and further down every CS code, map to the same
                    // CA-2014_CZ serie.
                    targetSerie = "CA-2014_CZ";
                }
            }
            else if (orderCode.StartsWith("CB"))
            {
                // CB always becomes CK-2014_CZ in GetSerieDueToMarketArea, whatever the country.
                targetSerie = GetSerieDueToMarketArea("CB");
            }
            else if (orderCode.StartsWith("CF"))
            {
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

            else if (orderCode.StartsWith("CS"))
            {
                targetSerie = "CA-2014_CZ";
            }
            else if (orderCode.StartsWith("DCA"))
            {
                targetSerie = "DCA-2014";
            }
            else if (orderCode.StartsWith("DCS"))
            {
                targetSerie = "DCS-2014";
            }
            else if (orderCode.StartsWith("DD"))
           {
                targetSerie = "DD-2014";
            }
            else if (orderCode.StartsWith("DGW"))
            {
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
           // Unlike its neighbours, this result carries no -2014 suffix. SyncProduct's hInst
           // series list names DID642 in exactly this form, so the two must stay in step.
           targetSerie = "DID642";
            }
            else if (orderCode.StartsWith("DID-E2"))
            {
                // The -NE variant is tested first because it also starts with DID-E2.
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
                    // Three levels: DLQL-AB before DLQL, then DLQ-AK, then plain DLQ. For example,
                    // 'DLQL-AB-x' gives DLQL-AB-2014, 'DLQL-x' gives DLQL-2014, 'DLQ-AK-x' gives
                    // DLQ-AK-2014 and 'DLQ-x' gives DLQ-2014.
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
                // Both the EK-EU and the EK2-EU prefixes yield EK2-EU-2014, so the two code
                // families share one target serie.
                targetSerie = "EK2-EU-2014";
            }
            else if (orderCode.StartsWith("EK2-EU"))
            {
                targetSerie = "EK2-EU-2014";
            }
            else if (orderCode.StartsWith("EK-JZ"))
            {
              targetSerie = "EK-JZ-2014";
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
            else if (orderCode.StartsWith("FD"))
            {
                if (orderCode.StartsWith("FDE"))
                {
                    // FDE codes still count as recognised: the method returns true with the
                    // DISCONTINUED marker, so callers must inspect the value and not only the
                    // result. FHD is tested separately below because it does not start with FD.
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
                if (orderCode.StartsWith("FK-EU-AirTransfer"))
                {
                    targetSerie = "FK2-EU-Transfer-2014";
                }
                else
                {
                    // The argument 'FK-EU-2014' starts with FK-EU, so GetSerieDueToMarketArea
                    // returns FK2-EU-2014 for DE, AT, CH, NL and GB and FKA2-EU-2014 for every
                    // other country code.
                    targetSerie = GetSerieDueToMarketArea("FK-EU-2014");
                }
            }
            else if (orderCode.StartsWith("FK2-EU"))
            {
                // Contains, not StartsWith: the fragments /Z38DV and /AA may appear anywhere after
                // the prefix. If both are present, /Z38DV wins because it is tested first.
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
                    // 'FK2-EU-2014' starts with neither FKS nor FK-EU, so GetSerieDueToMarketArea
                    // matches no branch and returns it unchanged for every country.
                    targetSerie = GetSerieDueToMarketArea("FK2-EU-2014");
                }
            }
            else if (orderCode.StartsWith("FKR-EU"))
            {
                targetSerie = "FKR-EU-2014";
            }
            else if (orderCode.StartsWith("FKRS-EU"))
            {
                // StartsWith is case-sensitive, so only the spelling 'Airtransfer' with a
                // lower-case t reaches FKRS-EU-AirTran-2014 here; the FK-EU and FKS-EU branches
                // test 'AirTransfer'.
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
                    // 'FKS-EU' starts with FKS, so the country chooses between FK2-EU-2014 and
                    // FKA2-EU-2014, the same pair used for plain FK-EU codes.
                    targetSerie = GetSerieDueToMarketArea("FKS-EU");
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
                if (orderCode.StartsWith("JZ-LL-AL"))
                {
                    targetSerie = "JZ-LL-AL-2014";
                }
                else
                {
                    targetSerie = "JZ-LL-2014";
                }
            }
            else if (orderCode.StartsWith("KSF"))
            {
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
            else if ((orderCode.StartsWith("LVC") && IsVariController(orderCode)) || orderCode.StartsWith("LVC") && orderCode.Contains("/Easy"))
            {
                // The condition above applies && before ||, so both halves require the LVC prefix.
                // An LVC code that contains ELAB and lacks /Easy matches no later branch and ends
                // in the final else, which returns false. Codes that do enter get LVC-Vari-2014 or
                // TVE-Vari-2014, depending on the country list in GetSerieDueToMarketArea.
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
                // MFC, MFE, MFI and MFP are split off first, with MFCA and MFPCR tested inside
                // their groups. Any other MF code becomes MF-2014.
                if (orderCode.StartsWith("MFC"))
                {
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
                    targetSerie = "MFE-2014";
                }
           
                
                else if (orderCode.StartsWith("MFI"))
                {
                    targetSerie = "MFI-2014";
                }
                
                else if (orderCode.StartsWith("MFP"))
                {
                    if (orderCode.StartsWith("MFPCR"))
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
                // MKA, MSA, RKA, XKA and XSA drop the trailing A in their target names, giving
                // MK-2014, MS-2014, RK-2014, XK-2014 and XS-2014.
                targetSerie = "MK-2014";
            }
            else if (orderCode.StartsWith("MP"))
            {
                targetSerie = "MP-2014";
            }
            else if (orderCode.StartsWith("MSA"))
            {
                targetSerie = "MS-2014";
            }
            else if (orderCode.StartsWith("Orion-LØV-Sirius"))
            {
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
                // PL18, PL35 and PL50 are split using an explicit list of '-n-CS' prefixes. For
                // example, 'PL35-3-CS...' gives PL35-CS-2014, but 'PL35-5-CS...' falls through to
                // PL35-2014.
                if (orderCode.StartsWith("PL18-1-CS") || orderCode.StartsWith("PL18-2-CS"))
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
                if (orderCode.StartsWith("PL35-1-CS") || orderCode.StartsWith("PL35-2-CS") || orderCode.StartsWith("PL35-3-CS") || orderCode.StartsWith("PL35-4-CS"))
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
                if (orderCode.StartsWith("PL50-1-CS") || orderCode.StartsWith("PL50-2-CS") || orderCode.StartsWith("PL50-3-CS") || orderCode.StartsWith("PL50-4-CS"))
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
                // QL-WFM and QL-WFT are tested before the shorter QL-WF result.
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

            else if (orderCode.StartsWith("RFD"))
            {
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
                // Codes that are Vari or contain /Easy keep the base serie, and codes that contain
                // ELAB without /Easy get the -Lab variant. The TVA, TVJ, TVLK, TVT, TVZ,
                // TZ-Silenzio, VME, VMLK and VMR branches follow the same rule.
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
                // TAM has no Vari test and always maps to its Lab serie.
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
                    targetSerie = "TFCU-2014";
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
                else
                {
                    targetSerie = "TR-2014";
                }
            }
            else if (orderCode.StartsWith("TS"))
            {
                if (orderCode.StartsWith("TSD"))
                {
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
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "TVA-Vari-2014";
                }
                else
                {
                    targetSerie = "TVA-Lab-2014";
                }
            }

            else if ((orderCode.StartsWith("TVE") && IsVariController(orderCode)) || orderCode.StartsWith("TVE") && orderCode.Contains("/Easy"))
            {
                // As with LVC, a TVE code enters this branch only when it is Vari or contains
                // /Easy; otherwise no later branch matches and the method returns false. Inside
                // the branch, TVE-Q needs a Vari controller of its own, so an ELAB 'TVE-Q.../Easy'
                // code ends up in TVE-Vari-2014.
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
                if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    // TVR-Ex needs a Vari controller itself, so an ELAB 'TVR-Ex.../Easy' code
                    // becomes TVR-Vari-2014, while TVRK reaches its Vari serie through /Easy
                    // alone.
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
                else if (orderCode.StartsWith("TVRK"))
                {
                    targetSerie = "TVRK-Lab-2014";
                }
                else
                {
                    targetSerie = "TVR-Lab-2014";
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
            else if (orderCode.StartsWith("VAT"))
            {
                targetSerie = GetSerieDueToMarketArea("VAT");
            }
            else if (orderCode.StartsWith("VD"))
            {
                // VDL, VDR and VDW are split off before the generic VD result, with VDW-ZA tested
                // inside VDW.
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
                // VFC and VFR map straight to Vari series without an IsVariController test.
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
                // VMRK is tested before the Vari/Lab split for VMR, so each of the two prefixes
                // gets its own Vari and Lab pair.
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
                else if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
                {
                    targetSerie = "VMR-Vari-2014";
                }
                else
                {
                    targetSerie = "VMR-Lab-2014";
                }
            }

            else if (orderCode.StartsWith("VSD15"))
            {
                // apo is a plain comma-separated string, and Contains runs a substring test on it,
                // so the project's market-area text matches if it appears anywhere in the list,
                // e.g. 'UK' or 'Portugal'. -EP codes skip the country test. Any other country gets
                // DISCONTINUED, but the method still returns true.
                var apo = "Spain, UK, Portugal";

                if (orderCode.StartsWith("VSD15-EP"))
                {
                    targetSerie = "VSD15-EP-2014";
                }
                else if (apo.Contains(GetProjectCountry()))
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
                // Same pattern as VSD15, but with a longer country list.
                var apo = "Spain, UK, APO, Australia, China, India, Portugal, United States";

                if (orderCode.StartsWith("VSD35-EP"))
                {
                    targetSerie = "VSD35-EP-2014";
                }
                else if (apo.Contains(GetProjectCountry()))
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
                // Spain and UK are tested first and get the _ES serie. The second list then
                // selects VSD50-2014, and any other country gets DISCONTINUED.
                var spanishVariants = "Spain, UK";
                var apo = "APO, Australia, Brazil, China, India, Portugal, United States";

                if (orderCode.StartsWith("VSD50-EP"))
                {
                    targetSerie = "VSD50-EP-2014";
                }
                else if (spanishVariants.Contains(GetProjectCountry()))
                {
                    targetSerie = "VSD50_ES-2014";
                }
                else if (apo.Contains(GetProjectCountry()))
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
                // The prefix here is X-Grille-Modular in mixed case, while the two X-GRILLE
                // prefixes above are upper case; each must match exactly.
                targetSerie = "X-Grille-Modul-2014";
            }
            else if (orderCode.StartsWith("XKA"))
            {
                targetSerie = "XK-2014";
            }
            else if (orderCode.StartsWith("XSA"))
            {
                targetSerie = "XS-2014";
            }
            else if (orderCode.StartsWith("Z-LVS"))
            {
                targetSerie = "Z-LVS-2014";
            }
            else if (orderCode.StartsWith("ZL"))
            {
                // ZLKS and ZLW both map to ZLW-2014, and any other ZL code becomes ZL-2014.
                if (orderCode.StartsWith("ZLKS"))
                {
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
                // No prefix matched. The empty targetSerie together with false tells the caller
                // that the code is not mapped.
                success = false;
                targetSerie = String.Empty;
            }
            return (success);
        }

        /// <summary>
        /// For a source order code, chooses a marker that says how its stored data is treated. The
        /// marker is either a '&lt;'-prefixed text, the form TryReadDataFromXml writes into the
        /// document and resolves through OCService, or a plain marker such as DATA_ADAPT_ONLY,
        /// ADAPT_DATA_AND_OC, FORCERULES_01_04 or DISCONTINUED. Prefix tests run in order, and any
        /// code that no branch claims falls to DATA_ADAPT_ONLY.
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            // Starts empty, so a branch that assigns nothing makes the method return false. The
            // VMLK branch below does this for Vari codes.
            origSerie = String.Empty;

            if (sourceOrdercode.StartsWith("BID"))
            {
                origSerie = "<2.3.22BIDGen";
            }
            else if (sourceOrdercode.StartsWith("CA") || sourceOrdercode.StartsWith("CS"))
            {
                // CS codes share this branch with CA, so they get the same marker; CAK is tested
                // inside because it also starts with CA.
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
               // CB always resolves to '<2.16.0CBGen' in GetOrigSerieDueToMarketArea, whatever the
               // country.
               origSerie = GetOrigSerieDueToMarketArea("CB");
            }
            else if (sourceOrdercode.StartsWith("DID-E2-NE"))
            {
                // Only the -NE variant has an entry. Other DID-E2 codes match no branch and fall
                // to DATA_ADAPT_ONLY.
                origSerie = "FORCERULES_01_04";
            }
            else if (sourceOrdercode.StartsWith("EK2-EU"))
            {
                origSerie = "<2.11.1EK2-EUGen";
            }
            else if (sourceOrdercode.StartsWith("FD"))
            {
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

            else if (sourceOrdercode.StartsWith("DLQL") && !sourceOrdercode.StartsWith("DLQL-AB"))
            {
                // DLQL-AB is excluded here, and no later branch starts with DLQL-AB, so those
                // codes end in the final DATA_ADAPT_ONLY.
                origSerie = "<2.6.3DLQLGen";
            }
            else if (sourceOrdercode.StartsWith("DID312"))
            {
            origSerie = "<2.3.22DID312Gen";
            }
            else if (sourceOrdercode.StartsWith("DID604"))
            {
                origSerie =  "<2.3.22DID604Gen";
            }
            else if (sourceOrdercode.StartsWith("DID614"))
            {
                origSerie =  "<2.3.22DID614Gen";
            }
            else if (sourceOrdercode.StartsWith("DID632"))
            {
                origSerie =  "<2.3.22DID632Gen";
            }
            else if (sourceOrdercode.StartsWith("DID642"))
            {
            origSerie =  "<2.3.22DID642Gen";
            }
            else if (sourceOrdercode.StartsWith("DID-R"))
            {
                origSerie =  "<2.3.22DID-RGen";
            }
            else if (sourceOrdercode.StartsWith("DLQ-AK"))
            {
                origSerie =  "<2.3.22DLQ-AKGen";
            }
            else if (sourceOrdercode.StartsWith("DUK"))
            {
                origSerie =  "<2.4.7DUKGen";
            }
            else if (sourceOrdercode.StartsWith("EK-EU"))
            {
                origSerie =  "<2.9.7EK-EUGen";
            }
            else if (sourceOrdercode.StartsWith("EK-JZ"))
            {
                origSerie =  "<2.6.3EK-JZGen";
            }
            else if (sourceOrdercode.StartsWith("FK-EU"))
            {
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
                // FK2-EU gets ADAPT_DATA_AND_OC regardless of the /Z38DV or /AA fragments that
                // split it in the target mapping.
                origSerie = "ADAPT_DATA_AND_OC";
            }
            else if (sourceOrdercode.StartsWith("FKR-EU"))
            {
               origSerie = "<2.5.1FKR-EUGen";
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
            else if (sourceOrdercode.StartsWith("IDB"))
            {
                origSerie =  "<2.3.22IDBGen";
            }
            else if (sourceOrdercode.StartsWith("JZ-"))
            {
                // JZ-LL without -AL gets ADAPT_DATA_AND_OC, and any other 'JZ-' code, such as
                // 'JZ-XX', gets DATA_ADAPT_ONLY.
                if (sourceOrdercode.StartsWith("JZ-AL"))
                {
                    origSerie =  "<2.6.3JZ-ALGen";
                }
                else if (sourceOrdercode.StartsWith("JZ-HL-AL"))
                {
                    origSerie =  "<2.6.3JZ-HL-ALGen";
                }
                else if (sourceOrdercode.StartsWith("JZ-LL"))
                {
                    if (sourceOrdercode.StartsWith("JZ-LL-AL"))
                    {
                        origSerie =  "<2.6.3JZ-LL-ALGen";
                    }
                    else
                    {
                        origSerie =  "ADAPT_DATA_AND_OC";
                    }
                }
                else
                {
                    origSerie =  "DATA_ADAPT_ONLY";
                }
            }

            else if (sourceOrdercode.StartsWith("KSFSSP"))
            {
                origSerie =  "<2.9.0KSFSSPGen";
            }
            else if (sourceOrdercode.StartsWith("LVC"))
            {
                // LVC is resolved by country alone here, without the Vari or /Easy test used for
                // the target serie: NO gives DATA_ADAPT_ONLY, and every other country gets
                // '<2.14.1LVC-VariGen'.
                origSerie = GetOrigSerieDueToMarketArea("LVC");
            }
            else if (sourceOrdercode.StartsWith("MFC"))
            {
                if (sourceOrdercode.StartsWith("MFCA"))
                {
                    origSerie =  "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie =  "<2.9.0MFCGen";
                }
            }

            else if (sourceOrdercode.StartsWith("MFI"))
            {
                origSerie =  "<2.4.11MFIGen";
            }

            else if (sourceOrdercode.StartsWith("MFP"))
            {
                if (sourceOrdercode.StartsWith("MFPCR"))
                {
                    origSerie =  "<2.4.11MFPCRGen";
                }
                else
                {
                    origSerie =  "<2.9.0MFPGen";
                }
            }
            else if (sourceOrdercode.StartsWith("MKA"))
            {
                origSerie =  "<2.14.0MKAGen";
            }
            else if (sourceOrdercode.StartsWith("MS"))
            {
                // MSA gets its own marker, and other MS codes get ADAPT_DATA_AND_OC.
                if (sourceOrdercode.StartsWith("MSA"))
                {
                    origSerie =  "<2.14.0MSAGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("PFS"))
            {
                origSerie =  "<2.4.11PFSGen";
            }
            else if (sourceOrdercode.StartsWith("PKV"))
            {
                origSerie =  "<2.3.22PKVGen";
            }
            else if (sourceOrdercode.StartsWith("QL-WF"))
            {
                // QL-WFM and QL-WFT get DATA_ADAPT_ONLY, and the remaining QL-WF codes get
                // ADAPT_DATA_AND_OC.
                if ((sourceOrdercode.StartsWith("QL-WFM") || sourceOrdercode.StartsWith("QL-WFT")))
                {
                    origSerie =  "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("QLI"))
            {
                origSerie =  "<2.3.22QLIGen";
            }


            else if (sourceOrdercode.StartsWith("PL18"))
            {
                if (sourceOrdercode.StartsWith("PL18-1-CS") || sourceOrdercode.StartsWith("PL18-2-CS"))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "<2.15.0PL18Gen";
                }
            }
            else if (sourceOrdercode.StartsWith("PL35"))
            {
                if (sourceOrdercode.StartsWith("PL35-1-CS") || sourceOrdercode.StartsWith("PL35-2-CS") || sourceOrdercode.StartsWith("PL35-3-CS") || sourceOrdercode.StartsWith("PL35-4-CS"))
                {
                    origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie = "<2.4.11PL35Gen";
                }
            }
            else if (sourceOrdercode.StartsWith("PL50-1-CS") || sourceOrdercode.StartsWith("PL50-2-CS") || sourceOrdercode.StartsWith("PL50-3-CS") || sourceOrdercode.StartsWith("PL50-4-CS"))
            {
            // Only the -CS PL50 codes have an entry. Other PL50 codes fall to DATA_ADAPT_ONLY.
            origSerie = "<2.10.2PL50-CS";
            }
            else if (sourceOrdercode.StartsWith("TDF"))
            {
                origSerie = "<2.12.0TDFGen";
            }

            else if (sourceOrdercode.StartsWith("RFD") && !sourceOrdercode.StartsWith("RFD-V"))
            {
                // RFD-V is excluded, so it reaches the final DATA_ADAPT_ONLY.
                origSerie = "<2.12.0RFDGen";
            }
            else if (sourceOrdercode.StartsWith("RKA"))
            {
                origSerie = "<2.8.0RKAGen";
            }
            else if (sourceOrdercode.StartsWith("TA-Silenzio"))
            {
                // Only IsVariController decides here; /Easy is not consulted as it is in the
                // target mapping, so an ELAB code with /Easy gets ADAPT_DATA_AND_OC.
                if (IsVariController(sourceOrdercode))
                {
                    origSerie = "<2.9.0TA-SilenzioGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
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
                if (sourceOrdercode.StartsWith("TFCU"))
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
                else
                {
                    origSerie =  "<2.17.0TFCGen";
                }
            }
            else if (sourceOrdercode.StartsWith("TFP"))
            {
                origSerie =  "<2.8.2TFPGen";
            }

            else if (sourceOrdercode.StartsWith("TSD"))
            {
                // Uses the non-short-circuit |, so all four StartsWith calls run; the result is
                // the same as with ||.
                if (sourceOrdercode.StartsWith("TSD-AKV") | sourceOrdercode.StartsWith("TSD-BP") | sourceOrdercode.StartsWith("TSD-CS") | sourceOrdercode.StartsWith("TSD-RA"))
                {
                    origSerie =  "DATA_ADAPT_ONLY";
                }
                else
                {
                    origSerie =  "<2.13.0TSDGen";
                }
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
            else if (sourceOrdercode.StartsWith("TVJ"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie =  "<2.9.0TVJ-VariGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("TVLK"))
            {
                origSerie =  "ADAPT_DATA_AND_OC";
            }
            else if (sourceOrdercode.StartsWith("TVR"))
            {
                // Vari TVR codes are split into TVR-Ex, TVRK and plain TVR. A non-Vari TVRK code
                // gets its own Lab marker, and other non-Vari TVR codes get ADAPT_DATA_AND_OC.
                if (IsVariController(sourceOrdercode))
                {
                    if (sourceOrdercode.StartsWith("TVR-Ex") && IsVariController(sourceOrdercode))
                    {
                        origSerie =  "<2.9.0TVR-Ex-VariGen";
                    }
                    else if (sourceOrdercode.StartsWith("TVRK") && IsVariController(sourceOrdercode))
                    {
                        origSerie =  "<2.9.0TVRK-VariGen";
                    }
                    else if (IsVariController(sourceOrdercode))
                    {
                        origSerie =  "<2.9.0TVR-VariGen";
                    }
                    else
                    {
                        origSerie =  "DATA_ADAPT_ONLY";
                    }
                }
                else if (sourceOrdercode.StartsWith("TVRK") && !IsVariController(sourceOrdercode))
                {
                    origSerie =  "<2.14.0TVRK-LabGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("TVT"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie =  "<2.9.0TVT-VariGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("TVZ"))
            {
                if (IsVariController(sourceOrdercode))
                {
                    origSerie =  "<2.9.0TVZ-VariGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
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
            else if (sourceOrdercode.StartsWith("VDW"))
            {
                origSerie =  "<2.12.0VDWGen";
            }
            else if (sourceOrdercode.StartsWith("VME"))
            {
                // /Easy counts here: only a code that both contains ELAB and lacks /Easy gets the
                // Lab marker.
                if (!IsVariController(sourceOrdercode) && !sourceOrdercode.Contains("/Easy"))
                {
                    origSerie =  "<2.9.0VMELabGen";
                }
                else
                {
                    origSerie =  "<2.13.0VMEVariGen";
                }
            }
            else if (sourceOrdercode.StartsWith("VMLK"))
            {
                // Only the non-Vari case assigns a value. A Vari VMLK code leaves origSerie empty,
                // and the method returns false.
                if (!IsVariController(sourceOrdercode))
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("VMR"))
            {
                if (sourceOrdercode.StartsWith("VMRK"))
                {
                    if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
                    {
        origSerie = "<2.13.0VMRKVariGen";
                    }
                    else
                    {
                        origSerie =  "ADAPT_DATA_AND_OC";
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
                        origSerie =  "<2.9.0VMRLabGen";
                    }
                }
            }
            else if (sourceOrdercode.StartsWith("VSD15"))
            {
                // Same substring test against a country list as in TryGetSerieNameBySerie. A
                // matching country gets DATA_ADAPT_ONLY and any other gets DISCONTINUED. -EP codes
                // are not treated separately here.
                if ("Spain, UK, Portugal".Contains(GetProjectCountry()))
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
                if ("Spain, UK, APO, Australia, China, India, Portugal, United States".Contains(GetProjectCountry()))
                {
                    origSerie =   "DATA_ADAPT_ONLY";
                }
                else
                {
                origSerie = "DISCONTINUED";
            }
            }
            else if (sourceOrdercode.StartsWith("VSD50"))
            {
                // One string covers the countries of both VSD50 lists used for the target serie.
                if ("Spain, UK, Brazil, Portugal, APO, Australia, China, India, United States".Contains(GetProjectCountry()))
                {
                origSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                origSerie = "DISCONTINUED";
            }
            }
            else if (sourceOrdercode.StartsWith("X-GRILLE-Cover"))
            {
                origSerie = "<2.9.2X-GRIILE-CGen";
            }
            else if (sourceOrdercode.StartsWith("X-Grille-Modular"))
            {
                origSerie =  "<2.13.0X-GrillModGen";
            }
            else if (sourceOrdercode.StartsWith("XKA"))
            {
                origSerie =  "<2.14.0XKAGen";
            }
            else if (sourceOrdercode.StartsWith("XS"))
            {
                if (sourceOrdercode.StartsWith("XSA"))
                {
                    origSerie =  "<2.14.0XSAGen";
                }
                else
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
            }
            else if (sourceOrdercode.StartsWith("ZL"))
            {
                if (sourceOrdercode.StartsWith("ZLKS"))
                {
                    origSerie =  "ADAPT_DATA_AND_OC";
                }
                else if (sourceOrdercode.StartsWith("ZLW"))
                {
                    // ZLW returns the same text the target mapping uses, not a '<' marker or a
                    // DATA_ADAPT_ONLY or ADAPT_DATA_AND_OC marker.
                    origSerie =  "ZLW-2014";
                }
                else
                {
                   origSerie =  "<2.11.0ZLGen";
                }
            }
            else
            {
                // Any code not claimed above is treated as DATA_ADAPT_ONLY, so unknown codes still
                // return true.
                origSerie =  "DATA_ADAPT_ONLY";
            }

            // False only when a branch left origSerie empty.
            return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Reads the market-area text of the configured country from the settings service on each
        /// call; the VSD branches compare it by substring against their country lists.
        /// </summary>
        private static string GetProjectCountry()
        {
            var servLocator = ServiceLocator.Current;
            var configService = servLocator.GetInstance<INodeDescriptionRepository>();

            var settingsService = servLocator.GetInstance<ISettingsService>();
            var settingsUnit = settingsService.GetSettings<SettingsUnitsData>();

            return settingsUnit.CountryObject.Marketarea4Country;
        }

        /// <summary>
        /// Returns the order code's alias as it stands, without applying the prefix mapping above.
        /// </summary>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }
        #endregion ADAPTER
        #region NEW STUFF
        /// <summary>
        /// Prepares and deserializes a stored product XML. For a '&lt;'-prefixed serie, it first
        /// writes that text into the order code's _State/_Serie and writes the SerieId that
        /// OCService reports for it into _Data/SerieId. It then reads the whole document with
        /// NetDataContractSerializer into GenericProductData. The edits change xmlData in place.
        /// Deserialization errors are logged and give false with productData null. Lookups before
        /// the try are outside it, so GetSubElementByName finding two matching children throws to
        /// the caller.
        /// </summary>
        internal bool TryReadDataFromXml(XDocument xmlData, out GenericProductData productData, string serie)
        {
            productData = null;
            StringReader stread = null;
            XmlReader reader = null;
            // Only '<'-prefixed markers, as produced by TryGetOrigSerieBySerie, trigger the
            // rewrite. Plain markers such as DATA_ADAPT_ONLY leave the document as stored.
            if (serie.StartsWith("<"))
            {
                ReplaceSerie(xmlData, serie);
            }

            XElement dataElement = GetSubElementByName(xmlData.Root, "_Data");
            if (dataElement != null)
            {
                XElement serieElement = GetSubElementByName(dataElement, "SerieId");
                if (serieElement != null && serie.StartsWith("<"))
                {
                // GetOrdercode is called with the marker text itself, and the resulting SerieId
                // replaces the stored number so that it matches the serie just written.
                int serieId = OCService.GetInstance().GetOrdercode(serie, true).SerieId;
                serieElement.SetValue(serieId);
                }
            }
            try
            {
                // The Simple assembly format matches assemblies by name without their full
                // identity, and the binder is consulted for the type names found in the XML. Both
                // are set before ReadObject uses them.
                NetDataContractSerializer dcs = new NetDataContractSerializer();
                dcs.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
                dcs.Binder = new CYSADEX.Core.Extensions.KnownTypesBinder();

                // The XDocument is turned back into text and read again, so the edits made above
                // are part of what gets deserialized.
                stread = new StringReader(xmlData.ToString());
                using (reader = XmlReader.Create(stread))
                {
                    // A root object of another type makes the cast throw, and the catch below
                    // turns that into false.
                    productData = (GenericProductData)dcs.ReadObject(reader);
                    return true;
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return false;
            }
            finally
            {
                // Closes both readers on every path, including after an exception.
                if (reader != null)
                {
                    reader.Close();
                }
                if (stread != null)
                {
                    stread.Close();
                }
            }
        }

        /// <summary>
        /// Writes serie into _State/_Serie of the order-code element, which is found under any of
        /// the three spellings GetOCElement accepts. Nothing changes if the order-code or _State
        /// element is missing, or if serie is the TAKE_ORIGINAL marker.
        /// </summary>
        private void ReplaceSerie(XDocument xmlData, string serie)
        {
            XElement serieElementState;
            XElement orderCodeElement = GetOCElement(xmlData);
            if (orderCodeElement != null)
            {
                XElement ocState = GetSubElementByName(orderCodeElement, "_State");
                if (ocState != null)
                {
                    serieElementState = GetSubElementByName(ocState, "_Serie");
                    if (!serie.Equals("TAKE_ORIGINAL"))
                    {
                    serieElementState.SetValue(serie);
                }
                }
            }

        }

        /// <summary>
        /// Copies loaded product data into a business product in a fixed order. It normalises some
        /// loaded values, chooses the strategy, copies the unit system and filter text, applies
        /// serie-specific property tweaks, and copies every matching property value while
        /// calculation is off. It then applies late overrides and marks the product calculated.
        /// strategyChanged is true only when the default branch falls back to the product's first
        /// strategy; the special remaps set it to false. The override blocks after the copy loop
        /// take precedence over the earlier strategy choice and over copied values.
        /// </summary>
        internal void SyncProduct(ProductData loadedData, Business.Product.Objects.Product product, out bool strategyChanged)
        {
            // Properties of all loaded sets are flattened into one list. Lookups below search it
            // by id with SingleOrDefault, which throws if an id occurs more than once.
            var concatenatedProperties = new List<TechnicalPropertyData>();
            foreach (TechnicalPropertySetData ps in loadedData.TechnicalPropertySets)
            {
                concatenatedProperties.AddRange(ps.Properties);
            }
            TechnicalPropertyData nanProperty;
            // For this one loaded strategy, two loaded values that are NaN become 0.0 before
            // anything is copied, so the product receives 0.0 there. double.NaN.Equals is used
            // because NaN == NaN is false, while Equals treats NaN as equal to itself.
            if (loadedData.StrategyId == new Guid("72dbae07-388a-4f62-8c1b-cf4817b30b6d"))
            {
                nanProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == new Guid("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6"));
                if (double.NaN.Equals(nanProperty.Value))
                {
                    nanProperty.Value = 0.0;
                }

                nanProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == new Guid("ba195867-7ccc-4932-0002-000000000001"));
                if (double.NaN.Equals(nanProperty.Value))
                {
                    nanProperty.Value = 0.0;
                }
            }

            // Loaded serie 1112 with this strategy gets a fixed product strategy and is reported
            // as unchanged.
            if (loadedData.SerieId == 1112 && loadedData.StrategyId == new Guid("9a3ab8fb-dc72-40ce-bb23-5e86bfa89785"))
            {
                product.StrategyId = new Guid("b8c603e3-3408-4748-b5d2-62118f3bdd65");
                strategyChanged = false;
            }
            else if ((new String[] {"FK2-EU-2014", "FKA2-EU-2014"}).Contains(product.Ordercode.Serie))
            {
                // targetValue starts at 1. For two of the loaded strategies, the truncated value
                // of a loaded property is added: a loaded 2.0 gives 3, and 2.7 also gives 3
                // because the int cast drops the fraction. The total is written into a loaded
                // property after the switch, so strategies that match no case still write 1.
                var targetValue = 1;

                strategyChanged = false;
                // Strategy ids are compared as upper-case text with the case labels. A loaded
                // strategy outside these four keeps whatever StrategyId the product already had.
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "CD53A1DF-CE21-4370-A62C-50609D025A88":
                        product.StrategyId = new Guid("2801FFDF-B0EA-471C-85B4-48FB1522B876");
                        break;
                    case "BF45812E-2116-4F32-8871-2413F1D3AB25":
                        product.StrategyId = new Guid("295F9792-3530-49E8-BF6A-4FAAE219DAAC");
                        break;
                    case "983748D2-9E5C-4CFB-AC6C-6B7F1CBD0C08":
                        {
                            product.StrategyId = new Guid("2801FFDF-B0EA-471C-85B4-48FB1522B876");
                            var systemPropertyId = new Guid("71fc26db-99e8-4d8e-ad45-7548e629aa25");
                            var csProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == systemPropertyId);
                            if (csProperty != null)
                            {
                                var csPropertyvalue = csProperty.Value;
                                targetValue += (int)(csProperty?.Value ?? 0.0);
                            }
                        }
                        break;
                    case "2BB9A9A2-7948-4AF2-9410-FD55229143CE":
                        {
                            product.StrategyId = new Guid("295F9792-3530-49E8-BF6A-4FAAE219DAAC");
                            var systemPropertyId = new Guid("71fc26db-99e8-4d8e-ad45-7548e629aa25");
                            var csProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == systemPropertyId);
                            if (csProperty != null)
                            {
                                var csPropertyvalue = csProperty.Value;
                                targetValue += (int)(csProperty?.Value ?? 0.0);
                            }
                        }
                        break;
                }
                var targetSystemPropertyID = new Guid("3d55ef86-55e3-4c82-bc68-bf1ef71e5242");
                var targetProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == targetSystemPropertyID);
                if (targetProperty != null)
                {
                    // Written into the loaded list rather than the product; the copy loop below
                    // carries it across.
                    targetProperty.Value = (double)targetValue;
                    }
            }
            else
            {
                // Default path: the loaded strategy is kept if the product offers it. Otherwise
                // the product's first strategy is taken and the change is reported. First throws
                // if the product has no strategies.
                strategyChanged = !product.Strategies.Any(s => s.Id == loadedData.StrategyId);
                if (strategyChanged)
                {
                    product.StrategyId = product.Strategies.First().Id;
                }
                else
                {
                    product.StrategyId = loadedData.StrategyId;
                }
            }

            product.ProductUnitSystem = loadedData.UnitSystem;
            product.ListFilterData = loadedData.ListFilterData;

            // Serie 1126: when part 04 option 01 of the product is presented as 'D', a loaded
            // value of 0.0 for this property becomes 1.0, and other values stay. The change is
            // made on the loaded list so that the copy loop transfers it.
            var TVjVDjSerieId = 1126;   //special case: TJN-Property
            var tjnPropertyId = new Guid("e89713e2-0432-4763-8650-912832cad44e");
            if (loadedData.SerieId == TVjVDjSerieId)
            {
                TechnicalPropertyData tjnProperty = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == tjnPropertyId);
                if (tjnProperty != null && product.Ordercode.GetPart("04").GetOption("01").CurrentPresentation.Equals("D"))
                {
                    if (tjnProperty.Value == 0.0)
                    {
                        tjnProperty.Value += 1.0;
                    }
                }
            }

            var XFLCDC_SerieId = 1701;   //special case: CLADDING-Property
            if (loadedData.SerieId == XFLCDC_SerieId)
            {
                // Null-conditional, so a null filter stays null. Only the exact text 'CLADDING=-1'
                // is rewritten, e.g. 'X;CLADDING=-1' becomes 'X;CLADDING=0'.
                product.ListFilterData = product.ListFilterData?.Replace("CLADDING=-1", "CLADDING=0");
            }

            // Calculation is switched off while values are copied and switched back on at the end,
            // so the property writes below happen under NoCalculation.
            product.SetCalculationState(Business.Product.Objects.CalculationState.NoCalculation);
            // Union drops repeated sets across the input, input-filter and output lists before
            // their properties are flattened. Each product property takes its unit and value from
            // the loaded property with the same id, and a missing id leaves the product value
            // alone. Any exception, such as a duplicate id or a property that is not a
            // TechnicalProperty, is swallowed, so one property cannot stop the rest.
            foreach (ITechnicalProperty prop in product.TechnicalPropertySetsInput.Union(product.TechnicalPropertySetsInputFilter).Union(product.TechnicalPropertySetsOutput).SelectMany(x => x.Properties))
            {
                try
                {
                    var d = concatenatedProperties.SingleOrDefault(lp => lp.TechnicalPropertyId == prop.Id);
                    if (d != null)
                    {
                        ((TechnicalProperty)prop).Unit = d.Unit;
                        ((TechnicalProperty)prop).Value = d.Value;
                    }
                }
                catch (Exception) { }
            }


            //special case hInst
            if ((new String[] { "DID614-2014", "DID642", "DID312-2014", "DID604-2014", "DID632-2014", "DID-R-2014", "PL18-2014", "PL35-2014", "PL50-2014" }).Contains(product.Ordercode.Serie))
            {
                // For the listed series, if the loaded hInst property is absent or NaN, the
                // product's hInst becomes the loaded h1 value plus 1.8, e.g. h1 = 2.0 gives 3.8.
                // This runs after the copy loop, so it replaces the copied value. The loaded set,
                // the loaded h1 property and the product's input property must exist, because the
                // results are dereferenced directly and Single throws when nothing matches.
                var technicalPropertySet_ID = new Guid("ba195867-7ccc-4932-a232-000000000007");
                var property_hInst_Id = new Guid("b45fc9f3-f000-4e40-a392-c0e7395ba090");
                var tpsData = loadedData.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == technicalPropertySet_ID);
                var tpData = tpsData.Properties.SingleOrDefault(p => p.TechnicalPropertyId == property_hInst_Id);
                if (tpData == null || double.IsNaN(tpData.Value))
                {
                    var property_h1_Id = new Guid("ba195867-7ccc-4932-0002-000000000003");
                    var tp_h1 = tpsData.Properties.SingleOrDefault(p => p.TechnicalPropertyId == property_h1_Id);

                    var tp = product.TechnicalPropertySetsInput.Single(ps => ps.Id == technicalPropertySet_ID)
                                                              .Properties.Single(p => p.Id == property_hInst_Id);
                    tp.Value = tp_h1.Value + 1.8;
                }
            }

            //Special Case Swap SW629 and SW515 strategy
            if (new[] { "RFD-2014", "DCS-2014" }.Contains(product.Ordercode.Serie))
            {
                // RFD-2014 and DCS-2014 remap three loaded strategies. strategyChanged becomes
                // false for these series even when no case matches, and an unmatched strategy
                // keeps the value chosen earlier.
                strategyChanged = false;
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "E4018B97-D7FF-4656-89AF-0CAFEE2CB53D":
                        product.StrategyId = new Guid("BA195867-7CCC-4932-B232-000000000001");
                        break;
                    case "21C3D4DC-C5B5-4138-B9C9-18F4AED8BBE1":
                        product.StrategyId = new Guid("1853AFA9-CA3D-45F3-AB3B-1359BE9DE30D");
                        break;
                    case "DEA2BD75-1B90-498C-AB60-74FEC50944BB":
                        product.StrategyId = new Guid("51C61E1A-FB23-4C54-A8E3-43270933E0F8");
                        break;
                }
            }

            //Special Case Map von neuen FD2014 GUIDS to alte Strategy GUIDs
            if (new[] {"DID-F-2014"}.Contains(product.Ordercode.Serie))
            {
                // DID-F-2014 maps several loaded strategies, some of them in pairs, onto fewer
                // product strategies. strategyChanged is handled as in the block above.
                strategyChanged = false;
                switch (loadedData.StrategyId.ToString().ToUpperInvariant())
                {
                    case "DADFF936-591B-4108-B109-9F0999927AC2":
                        product.StrategyId = new Guid("DE877AB6-5542-4CB3-A548-24DE2AB64EEC");
                        break;
                    case "7743764F-97AA-44A0-8A7B-1D8EC91FA333":
                        product.StrategyId = new Guid("6C3C5F9D-16B0-4CF0-9BCF-3576410515AF");
                        break;
                    case "9A3AB8FB-DC72-40CE-BB23-5E86BFA89785":
                        product.StrategyId = new Guid("79A0D7FB-42ED-45BB-9A1C-12FDA6CF0BB2");
                        break;
                    case "538B2D1A-15CE-4822-A3EB-48DD542DD0A4":
                        product.StrategyId = new Guid("1D04B961-38B0-4932-889A-BEBBC6E8AEEA");
                        break;
                    case "4DBD6B46-A3A9-4732-A51F-70B3FC124168":
                    case "1185FCBD-167F-4DF3-AD75-95FCA3D959E1":
                        product.StrategyId = new Guid("3F25257A-C4AB-4125-9AC8-C5F0A38289B3");
                        break;
                    case "55F78CFE-C78B-41BA-80A6-8D486FF1B2B3":
                    case "CA09F425-D95C-40E5-8E35-B3259D5DC5FF":
                        product.StrategyId = new Guid("099D07C8-A6D1-4A0C-B874-D82AF888F35F");
                        break;
                    case "D9D9F04E-144F-445F-A43A-6471FF076516":
                    case "E95D0A73-BE97-45CF-BBED-1A8BA42A2500":
                        product.StrategyId = new Guid("0C19A161-CAF1-4CFC-918B-D4B0A2018763");
                        break;
                    case "CE8FFDA2-5ACB-4D3F-B4B6-6C162F1ED70A":
                    case "0343AC43-D9A2-4639-A93C-6D418A8F6E31":
                        product.StrategyId = new Guid("BDED95CD-0F29-4B15-86BC-B5DBABFE6C41");
                        break;
                }
            }

            // Copied after all property work, so the accessory selection is set before calculation
            // is switched back on.
            product.Data.AccessorySelection = loadedData.AccessorySelection;

            // Re-enables calculation as the last step, after all values and strategy overrides are
            // in place.
            product.SetCalculationState(Business.Product.Objects.CalculationState.Calculated);

        }







        /// <summary>
        /// Looks for the order-code child of the root under three spellings, and the first match
        /// wins. Returns null if none of them exists.
        /// </summary>
        internal XElement GetOCElement(XDocument sourceXmlDocument)
        {
            XElement orderCodeElement = GetSubElementByName(sourceXmlDocument.Root, "_Ordercode");
            if (orderCodeElement == null)
                orderCodeElement = GetSubElementByName(sourceXmlDocument.Root, "_orderCode");

            if (orderCodeElement == null)
                orderCodeElement = GetSubElementByName(sourceXmlDocument.Root, "_OrderCode");

            return orderCodeElement;
        }

        /// <summary>
        /// Matches direct children by local name only, so namespaces are ignored. Returns null when
        /// nothing matches and throws InvalidOperationException when more than one child matches.
        /// Virtual, so a subclass can change the lookup used by every caller here.
        /// </summary>
        internal virtual XElement GetSubElementByName(XElement element, string elmtName)
        {
            var subElements = element.Elements().Where(el => el.Name.LocalName == elmtName);
            var subElmt = subElements.SingleOrDefault();
            return subElmt;

        }

        #endregion NEW STUFF 

        /// <summary>
        /// A code counts as Vari unless it contains the text ELAB anywhere, matched
        /// case-sensitively; every Vari or Lab choice in both mapping methods rests on this test.
        /// </summary>
        private bool IsVariController(string sourceOrdercode)
        {
            return !sourceOrdercode.Contains("ELAB");
        }
        /// <summary>
        /// Picks a country-specific serie from the settings' ISO two-letter code for a small set of
        /// prefixes, and any other input is returned as given. For example, 'AT' with GB gives
        /// AT-2014_UK and with DE gives AT-2014, while 'FK2-EU-2014' matches no branch and comes
        /// back unchanged.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            var configService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISettingsService>();
            var unitService = configService.GetSettings<SettingsUnitsData>();

            var country2LetterCode = unitService.CountryObject.Iso2LetterCode;
            // String.Clone returns the same immutable instance, so this only sets the default
            // result to the input.
            string targetSerie = (string)origSerie.Clone();

            if (origSerie.StartsWith("FKS") || origSerie.StartsWith("FK-EU"))
            {
                // DE, AT, CH, NL, GB: FK2-EU
                // Rest: FKA2-EU-2014

                if (new string[] { "DE", "AT", "CH", "NL", "GB" }.Contains(country2LetterCode))
                {
                   // Both the 'FKS-EU' and the 'FK-EU-2014' arguments from TryGetSerieNameBySerie
                   // land in this branch.
                   targetSerie = "FK2-EU-2014";
                }
                else
                {
                    targetSerie = "FKA2-EU-2014";
                }
            }


            else if (origSerie.StartsWith("AF"))
            {
                if (new string[] { "GB" }.Contains(country2LetterCode))
                {
                    targetSerie = "AF-2014_UK";
                }
                else
                {
                    targetSerie = "AF-2014";
                }
            }

            else if (origSerie.StartsWith("AH"))
            {
                if (new string[] { "GB" }.Contains(country2LetterCode))
                {
                    targetSerie = "AH-2014_UK";
                }
                else
                {
                    targetSerie = "AH-2014";
                }
            }
            else if (origSerie.StartsWith("AT"))
            {
                if (new string[] { "GB" }.Contains(country2LetterCode))
                {
                    targetSerie = "AT-2014_UK";
                }
                else
                {
                    targetSerie = "AT-2014";
                }
            }
            else if (origSerie.StartsWith("CB"))
            {
                targetSerie = "CK-2014_CZ";
            }

            else if (origSerie.StartsWith("LVC"))
            {
                // Membership is an exact match against the listed codes, and any unlisted code
                // gets TVE-Vari-2014.
                if (new string[] { "NO", "AL", "AT", "BA", "BG", "CZ", "HR", "HU", "MK", "RO", "SI", "SK", "SP" }.Contains(country2LetterCode))
                {
                    targetSerie = "LVC-Vari-2014";
                }
                else
                {
                    targetSerie = "TVE-Vari-2014";
                }
            }
            else if (origSerie.StartsWith("VAT"))
            {
                if (new string[] { "GB" }.Contains(country2LetterCode))
                {
                    targetSerie = "VAT-2014_UK";
                }
                else
                {
                    targetSerie = "VAT-2014";
                }
            }

            return targetSerie;
        }


        /// <summary>
        /// Same approach for source markers, but only LVC and CB are handled. LVC depends on
        /// whether the country code is NO, and CB has a fixed result. Other inputs are returned
        /// unchanged.
        /// </summary>
        public string GetOrigSerieDueToMarketArea(string origSerie)
        {
            var configService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISettingsService>();
            var unitService = configService.GetSettings<SettingsUnitsData>();

            var country2LetterCode = unitService.CountryObject.Iso2LetterCode;
            string targetSerie = (string)origSerie.Clone();

            if (origSerie.StartsWith("LVC"))
            {
                // NO: DATA_ADAPT_ONLY
                // Rest: <2.14.1LVC-VariGen

                if (new string[] { "NO" }.Contains(country2LetterCode))
                {
                    targetSerie = "DATA_ADAPT_ONLY";
                }
                else
                {
                    targetSerie = "<2.14.1LVC-VariGen";
                }
            }
            else if (origSerie.StartsWith("CB"))
            {
                targetSerie = "<2.16.0CBGen";
            }

            return targetSerie;
        }


        /// <summary>
        /// Once a product is built, forces the rules of one order-code option chosen by its serie:
        /// part 04 option 01 for TVLK-Vari-2014, part 10 option 01 for the listed Lab series, and
        /// part 02 option 01 for SCHOOLAIR-D-2014. Any other serie is left untouched.
        /// </summary>
        public void FinalTuning(Business.Product.Objects.Product targetBusiness)
        {
            var serie = targetBusiness.Ordercode.Serie;

            switch (serie)
            {
                case "TVLK-Vari-2014":
                    targetBusiness.Ordercode.GetPart("04").GetOption("01").ForceRules(true);
                    break;
                case "TVLK-Lab-2014":
                case "TVR-Lab-2014":
                case "TVRK-Lab-2014":
                case "TVJ-Lab-2014":
                case "TVT-Lab-2014":
                case "TVA-Lab-2014":
                case "TVZ-Lab-2014":
                case "TA-Silenzio-Lab-2014":
                case "TZ-Silenzio-Lab-2014":
                    targetBusiness.Ordercode.GetPart("10").GetOption("01").ForceRules(true);
                    break;
                case "SCHOOLAIR-D-2014":
                    targetBusiness.Ordercode.GetPart("02").GetOption("01").ForceRules(true);
                    break;
            }
        }
    }
}
