/*
 * Resolves X-Air control, motion, sensor and case products to ERP article numbers by looking up
 * the upper-cased order code in a fixed table. The table is built on first use and cached in a
 * static field. EvaluateRequest accepts five series names. GenerateArticle returns an empty string
 * for an order code that is not in the table, and Parse never produces any features.
 */
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public class ParserXAirControl : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserXAirControl).FullName);
        private ParserXAirControl()
            : base()
        {
        }

        private static Dictionary<string, string> _MappingDic;
        /// <summary>
        /// Built on first access by CreateMappingDic and cached, so each later read returns the
        /// same instance.
        /// </summary>
        private static Dictionary<string, string> MappingDic
        {
            get
            {
                if (_MappingDic == null)
                {
                    _MappingDic = CreateMappingDic();
                }
                return _MappingDic;
            }
        }
        
        /// <summary>
        /// Returns the cached table itself, so changes a caller makes to it affect GenerateArticle.
        /// </summary>
        public IDictionary<string, string> GetMappingDictionary()
        {
            return MappingDic;
        }

        internal static bool EvaluateRequest(IParserInput request)
        {
            // The series is upper-cased but not trimmed, so the match must be exact apart from
            // case.
            return new string[] { "X-SENS", "X-AIR-CP", "X-AIR-ZMAS", "X-AIR-ZMO", "X-AIR-PCASE" }.Contains(request.Serie.ToUpperInvariant());
        }
        
        internal static string GenerateArticle(IParserInput request)
        {
            string article = string.Empty;
            // Keys in the table are all upper case, so upper-casing the order code makes the
            // lookup ignore case, e.g. "x-sens-voc" resolves to the X-SENS-VOC entry.
            string ordercode = request.Ordercode.ToUpperInvariant();
            if (MappingDic.ContainsKey(ordercode))
            {
                article = MappingDic[ordercode];
            }

            return article;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // These products have no features, so the result is always an empty dictionary.
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            return retVal;
        }


        private static Dictionary<string, string> CreateMappingDic()
        {
            // Add throws on a repeated key, so a duplicate entry would make the first
            // GenerateArticle call fail.
            Dictionary<string, string> dic = new Dictionary<string, string>();

            //x-Control
            dic.Add("X-AIR-CP-2T", "A00000046990");
            dic.Add("X-AIR-CP-TS", "A00000051848");

            // X-Motion
            dic.Add("X-AIR-ZMAS", "A00000046328");
            dic.Add("X-AIR-ZMO-MOD", "A00000046329");
            dic.Add("X-AIR-ZMO-MP", "A00000046331");
            dic.Add("X-AIR-ZMO-ANA", "A00000046330");
            dic.Add("X-AIR-ZMO-EXT", "A00000078353");
            dic.Add("X-AIR-ZMO-COVER", "A00000054103");

            // X-Sens
            dic.Add("X-SENS-TEMP-RH-SUP", "A00000027536");
            dic.Add("X-SENS-TEMP-RH-EXH", "A00000027537");
            dic.Add("X-SENS-TEMP-PT1000", "A00000027530");
            dic.Add("X-SENS-VOC", "A00000031935");
            dic.Add("X-SENS-CO2-RH", "A00000053260");
            dic.Add("X-SENS-DEWPT", "A00000064985");
            dic.Add("X-SENS-PIR-SM", "A00000053264");
            dic.Add("X-SENS-PIR-FM", "A00000053265");
            dic.Add("X-SENS-SPLITTER", "A00000027528");

            // X-AirCase
            dic.Add("X-AIR-PCASE230V", "A00000064481");
            dic.Add("X-AIR-PCASE-C", "A00000064477");

            return dic;
        }
    }
}
