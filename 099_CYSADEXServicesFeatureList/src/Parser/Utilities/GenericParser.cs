/*
 * Picks a GenericParser subclass for a series name by checking the name against eight fixed lists
 * in turn. ParserFactory.Create returns the subclass for the first list that contains the name, or
 * null when none does. The subclasses differ only in the two-letter prefix they pass to the base
 * constructor. CreateStandardSeriesResultFrom puts that prefix in front of the name once "-2014"
 * is removed.
 */
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser.Utilities
{
    internal static class ParserFactory
    {
        /// <summary>
        /// Names must match exactly, including case and the "-2014" suffix, because Create tests
        /// membership with Contains on these lists.
        /// </summary>
        internal static IEnumerable<string> NorwaySeries = new List<string>
        {
            "PEGASUS-2014",
            "LKK-2014",
            "LKR-2014",
            "LEO-2014",
            "LEV-2014",
            "RIA-2014",
            "RIA-SA-2014",
            "TSK-4-2014",
            "VSR-2014"
        };

        internal static IEnumerable<string> GermanySeries = new List<string>
        {
            "FBA-2014",
            "FBK-2014",
            "JZ-AL-2014",
            "JZ-HL-2014",
            "JZ-HL-AL-2014",
            "PL35-2014",
            "PL50-2014",
            "FK2-EU-2014",
            "FK2-DV-2014",
            "FV-EU-2014",
            "ZL-2014",
            "FKA2-EU-2014",
            "FKA2-EU-2014",
            "FVZ-K30-2014",
            "DID-E2-2014",
            "DID-F-2014",
            "FHD-2014",
            "WGF-2014",
            "UL-2014",
            "KUL-2014",
            "DID600B-L-2014",
            "PKV-2014",
            "FSG-2014",
            "TAP-2014",
            "KA-EU-2014",
            "IDB-2014",
            "FKRS-EU-2014",
            "MK-2014",
            "MS-2014",
            "RK-2014",
            "XK-2014",
            "XS-2014",
            "SC-2014",
            "FAME-2014",
            "CM-2014",
            "SPL-2014",
            "CP-2014",
            "RS-2014",
            "QLV-2014",
            "CFE-2014",
            "CFS-2014",
            "CHS-2014",
            "WT-2014",
            "EL-2014",
            "WG-JZ-2014",
            "RM-O-M-2014",
            "SCHOOLAIR-S-2014",
            "TFEA-2014",
            "CG-2014",
            "JZ-RS-2014",
            "SWI-2014",
            "FAM-2014",
            "ELST-2014"
        };

        /// <summary>
        /// These names take the prefix DX, so "NAK-2014" becomes "DXNAK".
        /// </summary>
        internal static IEnumerable<string> XFansSeries = new List<string> {"NAK-2014", "ARK-2014", "EK-JS-2014"};

        internal static IEnumerable<string> SwitzerlandSeries = new List<string>
        {
            "PCD-2014",
            "WD-2014",
            "RA-2014",
            "DD-2014",
            "KS-2014"
        };

        internal static IEnumerable<string> SpainSeries = new List<string>
        {
            "AF-2014",
            "ASL-2014",
            "AH-2014",
            "AWT-2014",
            "AT-2014",
            "VAT-2014",
            "VSD15-2014",
            "NL-2014",
            "DUE-2014",
            "DUE-M-2014",
            "DUL-2014"
        };

        internal static IEnumerable<string> CzechSeries = new List<string>
        {
            "CAH-2014",
            "ZLKS-2014",
            "PFS-2014",
            "PFN-2014",
            "PFC-2014",
            "PFG-2014",
            "ZLW-2014",
            "FMP-2014",
            "FMR-2014",
            "ACFI-2014",
            "MFC-2014",
            "MFCA-2014",
            "MFI-2014",
            "MFPCR-2014",
            "MFP-2014"
        };

        internal static IEnumerable<string> GreatBritainSeries = new List<string> {"RFD-V-2014"};

        /// <summary>
        /// Some names carry a suffix after the year, such as XSA-2014_ZA, and must be passed with
        /// it to match.
        /// </summary>
        internal static IEnumerable<string> SouthAfricanSeries = new List<string>
        {
            "AR-2014",
            "AWL2-2014",
            "RVV-2014",
            "FRL-2014",
            "JS-2014",
            "BD-2014",
            "FRK-2014",
            "DVV-2014",
            "JN-2014",
            "DCV-2014",
            "RCV-2014",
            "XPV-2014",
            "XSA-2014_ZA",
            "XSV-2014",
            "TDF-V-2014",
            "FSD-2014",
            "EF-2014_ZA",
            "EH-2014_ZA",
            "AE-2014",
            "PE-2014",
            "PPD-2014",
            "ASS-2014",
            "APU-2014",
            "WG-F-2014_ZA",
            "ST-2014",
            "STF-2014",
            "XT-2014",
            "AUL-2014",
            "AWSL-2014",
            "AWG2-2014",
            "FDF-2014"
        };

        /// <summary>
        /// Lists are checked in the order Norway, Germany, XFans, Switzerland, Spain, Czech, Great
        /// Britain, South Africa, and each call returns a new instance. "FK2-EU-2014" yields
        /// GenericParserGermany, while "fk2-eu-2014" or an unlisted name yields null, so callers
        /// must check for null.
        /// </summary>
        public static GenericParser Create(string series)
        {
            if (NorwaySeries.Contains(series))
            {
                return new GenericParserNorway();
            }

            if (GermanySeries.Contains(series))
            {
                return new GenericParserGermany();
            }

            if (XFansSeries.Contains(series))
            {
                return new GenericParserXFans();
            }

            if (SwitzerlandSeries.Contains(series))
            {
                return new GenericParserSwitzerland();
            }

            if (SpainSeries.Contains(series))
            {
                return new GenericParserSpain();
            }

            if (CzechSeries.Contains(series))
            {
                return new GenericParserCzech();
            }

            if (GreatBritainSeries.Contains(series))
            {
                return new GenericParserGreatBritain();
            }

            if (SouthAfricanSeries.Contains(series))
            {
                return new GenericParserSouthAfrica();
            }

            return null;
        }
    }

    internal abstract class GenericParser
    {
        /// <summary>
        /// The prefix is set once here and cannot change afterwards.
        /// </summary>
        protected GenericParser(string countryCodePrefix)
        {
            CountryCodePrefix = countryCodePrefix;
        }

        public string CountryCodePrefix { get; }

        /// <summary>
        /// Removes every "-2014" and prepends the prefix: the German parser turns "FK2-EU-2014"
        /// into "DEFK2-EU", and the South African one turns "XSA-2014_ZA" into "ZAXSA_ZA". A name
        /// without "-2014" only gains the prefix.
        /// </summary>
        public string CreateStandardSeriesResultFrom(string serieName)
        {
            var result = serieName.Replace("-2014", "");
            return CountryCodePrefix + result;
        }

        public Dictionary<string, string> Parse(IParserInput parserInput)
        {
            return null;
        }
    }

    /// <summary>
    /// Like every subclass in this file, this one adds nothing but its prefix, here DE.
    /// </summary>
    internal class GenericParserGermany : GenericParser
    {
        public GenericParserGermany() : base("DE")
        {
        }
    }

    internal class GenericParserXFans : GenericParser
    {
        public GenericParserXFans() : base("DX")
        {
        }
    }

    internal class GenericParserSwitzerland : GenericParser
    {
        public GenericParserSwitzerland() : base("CH")
        {
        }
    }

    internal class GenericParserNorway : GenericParser
    {
        public GenericParserNorway() : base("NO")
        {
        }
    }

    internal class GenericParserCzech : GenericParser
    {
        public GenericParserCzech() : base("CZ")
        {
        }
    }

    internal class GenericParserGreatBritain : GenericParser
    {
        public GenericParserGreatBritain() : base("GB")
        {
        }
    }

    internal class GenericParserSouthAfrica : GenericParser
    {
        public GenericParserSouthAfrica() : base("ZA")
        {
        }
    }

    internal class GenericParserSpain : GenericParser
    {
        public GenericParserSpain() : base("ES")
        {
        }
    }
}
