/*
 * Maps a configured product to an ERP article number and, for one product, to a feature list.
 * GetMappingKey sorts the parent series into three groups. A blank series selects the DEFAULT
 * group, which looks up the 01.01 part value in a lazily built table. Listed fire- or smoke-damper
 * series send the 01.01 value and the parent order code through MapAttachmentArticleNumber
 * instead. Callers use EvaluateRequest before GenerateArticle, since GenerateArticle throws where
 * EvaluateRequest returns false, and Parse adds the DE03 feature only for the ELNOLOR-EC Z00 to
 * Z03 variants.
 */
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public class ParserJalleDor : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserJalleDor).FullName);

        /// <summary>
        /// MappingDic holds an entry only under DEFAULT_MAPPING_KEY. The fire- and smoke-damper
        /// keys are markers that route a request to MapAttachmentArticleNumber and are never used
        /// to index MappingDic.
        /// </summary>
        private static readonly string DEFAULT_MAPPING_KEY = "DEFAULT";
        private static readonly string FIREDAMPER_MAPPING_KEY = "FIREDAMPER";
        private static readonly string SMOKEDAMPER_MAPPING_KEY = "SMOKEDAMPER";
        
        /// <summary>
        /// Maps a signal key to an AttachmentProduct built from two strings.
        /// GetSupportedAttachments and MapParentAttachmentToProduct read it, and nothing in this
        /// class changes it after it is built. Keys are case-sensitive, and several keys share the
        /// same pair, e.g. ZA07, ZA12 and B24A.
        /// </summary>
        private static Dictionary<string, AttachmentProduct> _ParentToAttachmentMappings = new Dictionary<string, AttachmentProduct>
        {
            { "ZA07", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM") },
            { "ZA12", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM") },
            { "ZL06", new AttachmentProduct("LON-MOD", "LON-WA1/B2") },
            { "ZL09", new AttachmentProduct("LON-MOD", "LON-WA1/B3") },
            { "ZL10", new AttachmentProduct("LON-MOD", "LON-WA1/B3-AD") },
            { "ZL11", new AttachmentProduct("LON-MOD", "LON-WA1/B3-AD230") },
            { "ZEX2", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM/C") },
            { "B24A", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM") },
            { "B24AS", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM/SIL2") },
            { "B24AM", new AttachmentProduct("ELNOLOR-AS-MOD", "AS-EM/M") },
            { "ZB01", new AttachmentProduct("LON-MOD", "MB-BAC-WA1/2") },
            { "ZA14", new AttachmentProduct("ELNOLOR-EC", "ELNOLOR-LINKBOX") },
        };

        private ParserJalleDor()
            : base()
        {
        }

        private static Dictionary<string, Dictionary<string, string>> _MappingDic;
        /// <summary>
        /// Built on first access by CreateMappingDic and then cached in the static field, so every
        /// later caller gets the same instance.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic
        {
            get { return _MappingDic ?? (_MappingDic = CreateMappingDic()); }
        }

        /// <summary>
        /// Returns DEFAULT for a null or blank series, FIREDAMPER or SMOKEDAMPER for the listed
        /// series, and an empty string for any other series. Callers treat the empty string as "not
        /// handled": EvaluateRequest returns false and GenerateArticle throws.
        /// </summary>
        private static string GetMappingKey(string parentSeries)
        {
            string retVal = string.Empty;
            if (string.IsNullOrWhiteSpace(parentSeries))
            {
                return DEFAULT_MAPPING_KEY;
            }

            // First collapses both suffix spellings to "-AIRTRAN", then expands that to
            // "-AIRTRANSFER". Expanding directly would turn an existing "-AIRTRANSFER" into
            // "-AIRTRANSFERSFER". For example, "fk-eu-transfer-2014" becomes "FK-EU-TRANSFER",
            // then "FK-EU-AIRTRAN", then "FK-EU-AIRTRANSFER", which is a fire-damper series.
            parentSeries = parentSeries.ToUpperInvariant()
                .Replace("-2014", "")
                .Replace("-AIRTRANSFER", "-AIRTRAN")
                .Replace("-TRANSFER", "-AIRTRAN")
                .Replace("-AIRTRAN", "-AIRTRANSFER");


            // The match is exact after normalization, so any other suffix, such as "FK-EU-X",
            // falls through to the empty result.
            if (new string[]{ "FK-EU", "FK-EU-AIRTRANSFER", "FKS-EU", "FKS-EU-AIRTRANSFER", "FKR-EU", "FKRS-EU", "FK2-EU", "FKA2-EU", "FK2-EU-AIRTRANSFER", "FKRS-EU-AIRTRANSFER", "KU-K30"}
                .Contains(parentSeries))
            {
                retVal = FIREDAMPER_MAPPING_KEY;
            }
            else if (new string[]{ "EK2-EU", "EK-EU", "EK-JZ", "EK-JS"}.Contains(parentSeries))
            {
                retVal = SMOKEDAMPER_MAPPING_KEY;
            }
            else if (string.IsNullOrWhiteSpace(parentSeries))
            {
                retVal = DEFAULT_MAPPING_KEY;
            }

            return retVal;
        }

        /// <summary>
        /// Returns a new list of the table's keys on each call, so changing that list leaves the
        /// table unchanged.
        /// </summary>
        public static List<string> GetSupportedAttachments()
        {
            return _ParentToAttachmentMappings.Keys.ToList<string>();
        }


        /// <summary>
        /// Returns null when the key is not in the table. A null key makes the Dictionary lookup
        /// throw ArgumentNullException.
        /// </summary>
        public static AttachmentProduct MapParentAttachmentToProduct(string sigKey)
        {
            AttachmentProduct retVal = null;
            _ParentToAttachmentMappings.TryGetValue(sigKey, out retVal);
            return retVal;
        }


        /// <summary>
        /// Turns an attachment order code into an article number, using substrings of the parent
        /// order code for some codes. Returns an empty string for an unlisted code or when no
        /// substring matches, and EvaluateRequest reads that as "not supported". A null attachment
        /// code matches no case and gives an empty string, but a null parent order code throws in
        /// the branches that call Contains on it.
        /// </summary>
        public static string MapAttachmentArticleNumber(string attachmentOrdercode, string parentOrdercode)
        {
            string retVal = string.Empty;

            switch (attachmentOrdercode)
            {
                case "AS-EM":
                    // The tests run in order and the first substring found wins, so a parent
                    // containing both "ZA07" and "B24A" gives "KOZA07".
                    if (parentOrdercode.Contains("ZA07"))
                    {
                        retVal = "KOZA07";
                    }
                    else if (parentOrdercode.Contains("ZA08"))
                    {
                        retVal = "KOZA08";
                    }
                    else if (parentOrdercode.Contains("ZA11"))
                    {
                        retVal = "KOZA11";
                    }
                    else if (parentOrdercode.Contains("ZA12"))
                    {
                        retVal = "KOZA12";
                    }
                    else if (parentOrdercode.Contains("B24A"))
                    {
                        retVal = "KOB24A";
                    }
                    break;
                case "ELNOLOR-LINKBOX":
                    if(parentOrdercode.Contains("ZA14"))
                    {
                        retVal = "KOZA14";
                    }
                    break;
                case "AS-EM/SIL2":
                    retVal = "KOB24AS"; // immer wenn optional SIL2 Bestellt wird, ist das Attachment immer mit OrderCode "AS-EM/SIL2" zu bestellen.
                    break;
                case "AS-EM/EK":
                    // "B24AM" is tested before "B24A" because "B24AM" also contains "B24A". With
                    // the order swapped, an M parent would get "KOB24A".
                    if (parentOrdercode.Contains("B24AM"))
                    {
                        retVal = "KOB24AM";
                    }
                    else if (parentOrdercode.Contains("B24A"))
                    {
                        retVal = "KOB24A";
                    }
                    break;
                case "AS-EM/M":
                    // Takes the last '/'-separated segment that starts with "B24" and prefixes
                    // "KO". For example, "X/B24A/B24AM" gives "KOB24AM", and a parent with no such
                    // segment gives an empty string.
                    string mSignalAttachment = parentOrdercode.Split('/').LastOrDefault(s => s.StartsWith("B24"));
                    if (!string.IsNullOrEmpty(mSignalAttachment))
                    {
                        retVal = string.Concat("KO", mSignalAttachment);
                    }
                    break;
                // The LON and MB-BAC codes map to one fixed article each and ignore the parent
                // order code.
                case "LON-WA1/B2":
                    retVal = "KOZL06";
                    break;
                case "LON-WA1/B2-AD":
                    retVal = "KOZL07";
                    break;
                case "LON-WA1/B2-AD230":
                    retVal = "KOZL08";
                    break;
                case "LON-WA1/B3":
                    retVal = "KOZL09";
                    break;
                case "LON-WA1/B3-AD":
                    retVal = "KOZL10";
                    break;
                case "LON-WA1/B3-AD230":
                    retVal = "KOZL11";
                    break;
                case "MB-BAC-WA1/2":
                    retVal = "KOZB01";
                    break;
            }

            return retVal;
        }

        /// <summary>
        /// For the DEFAULT group, the request is supported only if the 01.01 value is a key of the
        /// DEFAULT table. For the damper groups, it is supported only if MapAttachmentArticleNumber
        /// yields a non-empty article for that value and the parent order code.
        /// </summary>
        public static bool EvaluateRequest(IParserInput request)
        {
            string mappingKey = GetMappingKey(request.ParentSeries);
            if (string.IsNullOrWhiteSpace(mappingKey))
            {
                return false;
            }

            string erpAttributeValue = GetErpAttributeValue("01.01", request.Parts, true);
            
            if (mappingKey == DEFAULT_MAPPING_KEY)
            {
                return MappingDic[mappingKey].ContainsKey(erpAttributeValue);
            }
            else
            {
                return !string.IsNullOrEmpty(MapAttachmentArticleNumber(erpAttributeValue, request.ParentOrdercode));
            }
        }

        /// <summary>
        /// Follows the same branches as EvaluateRequest but returns the article itself. It throws
        /// InvalidOperationException for an unhandled series.
        /// </summary>
        public static string GenerateArticle(IParserInput request)
        {
            string mappingKey = GetMappingKey(request.ParentSeries);
            if (string.IsNullOrWhiteSpace(mappingKey))
            {
                throw new InvalidOperationException();
            }

            string erpAttributeValue = GetErpAttributeValue("01.01", request.Parts, true);

            if (mappingKey == DEFAULT_MAPPING_KEY)
            {
                // The Dictionary indexer throws KeyNotFoundException for a 01.01 value missing
                // from the table, which is the case where EvaluateRequest returns false.
                return MappingDic[mappingKey][erpAttributeValue];
            }
            else
            {
                // In the damper groups this can return an empty string, since the result is not
                // checked here.
                return MapAttachmentArticleNumber(erpAttributeValue, request.ParentOrdercode);
            }
        }
        
        /// <summary>
        /// The series is trimmed and upper-cased before comparison, so " elnolor-ec " also
        /// qualifies.
        /// </summary>
        public static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();
            try
            {
                // Only ELNOLOR-EC with variant Z00 to Z03 yields features; every other request returns
                // an empty dictionary. Failures are rethrown as ParserException.
                if (request.Serie.Trim().ToUpperInvariant() == "ELNOLOR-EC")
                {
                    string erpAttributeValue = ParserBase.GetErpAttributeValue("01.01", request.Parts, true);

                    // This match is exact and case-sensitive, unlike the series test above.
                    if (new string[]{ "ELNOLOR-EC-Z00", "ELNOLOR-EC-Z01", "ELNOLOR-EC-Z02", "ELNOLOR-EC-Z03"}.Contains(erpAttributeValue))
                    {
                        retVal = ParseELNOLOR_EC(request);
                    }
                }
            }
            catch (Exception e)
            {
                retVal = null;
                throw new ParserException(request, e);
            }

            return retVal;
        }

        private static Dictionary<string, string> ParseELNOLOR_EC(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();
            // Passes the variant suffix to Map for DE03, e.g. "ELNOLOR-EC-Z02" gives "Z02". All four
            // variants share the article DETNC-EC, so DE03 carries the difference.
            Map(ParserBase.GetErpAttributeValue("01.01", request.Parts, true).Replace("ELNOLOR-EC-", string.Empty), "DE03", ref retVal);
            return retVal;
        }

        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            Dictionary<string, Dictionary<string, string>> mDic = new Dictionary<string, Dictionary<string, string>>();

            Dictionary<string, string> dic = new Dictionary<string, string>();
            // Add throws on a repeated key, so a duplicate makes the first access of MappingDic
            // fail. Keys are case-sensitive and must match the 01.01 value exactly, spaces and
            // mixed case included. Several keys share one article, e.g. ELNOLOR-A1305 and ELNOLOR-A1375.
            dic.Add("TP043N", "A00000027373");
            dic.Add("TP057N", "M546FG2");
            dic.Add("TP104N", "M546FG3");
            dic.Add("TP121N", "M546FG4");
            dic.Add("TP070A", "M536AQ7");
            dic.Add("TP101A", "M536AQ8");
            dic.Add("TP215A", "M536AQ9");
            dic.Add("ELNOLOR-HCM", "M536AR0");
            dic.Add("ELNOLOR-HCM-A", "M536AR1");
            dic.Add("ELNOLOR-HCM2-A", "M516EC1");
            dic.Add("ELNOLOR-HCM2", "M516EC0");
            dic.Add("ELNOLOR-A1305", "M516EF9");
            dic.Add("ELNOLOR-A1306", "M516EG0");
            dic.Add("ELNOLOR-A1353", "M516EI1");
            dic.Add("ELNOLOR-A1354", "M516EI2");
            dic.Add("ELNOLOR-A1412", "A00000068544");
            dic.Add("ELNOLOR-A1375", "M516EF9");
            dic.Add("ELNOLOR-A3225", "M516EM1");
            dic.Add("ELNOLOR-A3226", "M516EM1");
            dic.Add("ELNOLOR-A041S", "M516EK5");
            dic.Add("ELNOLOR-ZB0252/F-Link", "M516EG5");
            dic.Add("ELNOLOR-Z0119", "M516EE6");
            dic.Add("ELNOLOR-A1146", "M516EH9");
            dic.Add("ELNOLOR-D1030", "M516EL2");
            dic.Add("ELNOLOR-D4011", "M516EL1");
            dic.Add("ELNOLOR-D4012", "M516EL0");
            dic.Add("ELNOLOR-D4013", "M516EK9");
            dic.Add("ELNOLOR-A1256", "M516EK3");
            dic.Add("ELNOLOR-A1258", "M516EK4");

            dic.Add("ELNOLOR-SVR01", "B150P08");
            dic.Add("ELNOLOR-SVR02", "B150P09");

            dic.Add("ELNOLOR-SVC01DP", "B150P04DP");
            dic.Add("ELNOLOR-SVC02DP", "B150P05DP");
            dic.Add("ELNOLOR-SVC03DP", "B150P06DP");
            dic.Add("ELNOLOR-SVC04DP", "B150P07DP");
            dic.Add("ELNOLOR-SVC01DPR", "B150P04DPR");
            dic.Add("ELNOLOR-SVC02DPR", "B150P05DPR");
            dic.Add("ELNOLOR-SVC03DPR", "B150P06DPR");
            dic.Add("ELNOLOR-SVC04DPR", "B150P07DPR");
            dic.Add("ELNOLOR-SVC01DPRR", "B150P04DPRR");
            dic.Add("ELNOLOR-SVC02DPRR", "B150P05DPRR");
            dic.Add("ELNOLOR-SVC03DPRR", "B150P06DPRR");
            dic.Add("ELNOLOR-SVC04DPRR", "B150P07DPRR");
            dic.Add("ELNOLOR-SVC01MB", "B150P04MB");
            dic.Add("ELNOLOR-SVC02MB", "B150P05MB");
            dic.Add("ELNOLOR-SVC03MB", "B150P06MB");
            dic.Add("ELNOLOR-SVC04MB", "B150P07MB");
            dic.Add("ELNOLOR-SVC01MBR", "B150P04MBR");
            dic.Add("ELNOLOR-SVC02MBR", "B150P05MBR");
            dic.Add("ELNOLOR-SVC03MBR", "B150P06MBR");
            dic.Add("ELNOLOR-SVC04MBR", "B150P07MBR");
            dic.Add("ELNOLOR-SVC01MBRR", "B150P04MBRR");
            dic.Add("ELNOLOR-SVC02MBRR", "B150P05MBRR");
            dic.Add("ELNOLOR-SVC03MBRR", "B150P06MBRR");
            dic.Add("ELNOLOR-SVC04MBRR", "B150P07MBRR");

            dic.Add("AS-EP", "M536AN7");
            dic.Add("AS-EM", "A00000018487");
            dic.Add("AS-EM/SIL2", "M516EH4");
            dic.Add("AS-EM/C", "M516EE5");
            dic.Add("AS-EM/EK", "A00000046617");
            dic.Add("AS-EM/M", "A00000076926");
            dic.Add("ELNOLOR-A005S", "M536AV8");
            dic.Add("ELNOLOR-Z0094", "M516EE2");
            dic.Add("ELNOLOR-Z0047", "M546FA2");
            dic.Add("ELNOLOR-A4000", "M516EB5");
            dic.Add("ELNOLOR-74406", "M516EK8");
            dic.Add("ELNOLOR-70581", "M516EK7");
            dic.Add("ELNOLOR-70413", "M516EI3");
            dic.Add("ELNOLOR-70113", "M516EI4");
            dic.Add("ELNOLOR-70096", "M516EB2");
            dic.Add("ELNOLOR-DP Stecker", "M516EG6");
            dic.Add("ELNOLOR-Z0045", "M546FA0");
            dic.Add("ELNOLOR-A1145", "M516EH0");

            dic.Add("LON-WA1/FT3", "M546FG5");
            dic.Add("LON-WA4/B", "M536AQ2");
            dic.Add("LON-WA1/B3", "A00000032360");
            dic.Add("WA1/AD", "A00000060257");
            dic.Add("WA1/AD230", "A00000060258");

            dic.Add("MB-BAC-WA1/2", "A00000045972");
            dic.Add("MB-BAC-WA1/4", "M516EC5");

            dic.Add("ELNOLOR-EC-GP", "M516EJ8");
            dic.Add("ELNOLOR-EC-Z00", "DETNC-EC");
            dic.Add("ELNOLOR-EC-Z01", "DETNC-EC");
            dic.Add("ELNOLOR-EC-Z02", "DETNC-EC");
            dic.Add("ELNOLOR-EC-Z03", "DETNC-EC");
            dic.Add("ELNOLOR-EC-AZM", "M516EK0");
            dic.Add("ELNOLOR-LINKBOX", "A00000019087");

            dic.Add("TP043EC", "A00000044773");
            dic.Add("TP070EC", "A00000077707");
            dic.Add("ELNOLOR-HCM-EC", "M516EC5");

            dic.Add("AS-EM/B", "M536AR3");

            dic.Add("Kabelsatz AS-RM/BD", "M596ED1");
            dic.Add("Batterie EK02", "M516EF2");
            dic.Add("Steckadapter", "M516EF0");
            dic.Add("ELNOLOR-ZB0523", "M516EH8");
            dic.Add("Adressierkabel", "M546ET8");
            dic.Add("Programmierkabel", "M546FB6");
            dic.Add("Konsole", "A00000020050");

            dic.Add("ELNOLOR-SVD-TP043", "B150P31");
            dic.Add("ELNOLOR-SVD-TP043EC", "B150P35");
            dic.Add("ELNOLOR-SVD-TP070EC", "A00000076057");
            dic.Add("ELNOLOR-SVD-TP057", "B150P32");
            dic.Add("ELNOLOR-SVD-TP104", "B150P33");
            dic.Add("ELNOLOR-SVD-TP121", "B150P34");
            dic.Add("ZIP-BT-NFC", "A00000092945");

            // Only one outer entry is created, so MappingDic has no FIREDAMPER or SMOKEDAMPER
            // entry.
            mDic.Add(DEFAULT_MAPPING_KEY, dic);
            return mDic;
        }

        /// <summary>
        /// Returns the cached table instance itself, not a copy, so a caller that changes it also
        /// changes the lookups in EvaluateRequest and GenerateArticle.
        /// </summary>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            return MappingDic[DEFAULT_MAPPING_KEY];
        }
    }
}
