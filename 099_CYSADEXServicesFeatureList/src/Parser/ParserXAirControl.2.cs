using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
	/// <summary>
	/// ParserXAirControl
	/// </summary>	
	internal class ParserXAirControl
		: ParserBase
	{
		/// <summary>
		/// Logger
		/// </summary>
		private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserXAirControl).FullName);

		private ParserXAirControl()
		{
		}

		/// <summary>
		/// Lazily built and not locked, with the same race as other lazy caches.
		/// </summary>
		private static Dictionary<string, string> _MappingDic;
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
		/// Evaluates the incoming request for instant parsing.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns true if instant parsing is possible. Otherwise false.</returns>

		internal static bool EvaluateRequest(IParserInput request)
		{
			// Matching is on the upper-cased serie, while GenerateArticle looks up the full order
			// code.
			return (new[] { "X-SENS", "X-AIR-CP", "X-AIR-ZMAS", "X-AIR-ZMO", "X-AIR-PCASE" }.Contains(request.Serie.ToUpperInvariant()));
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the article group element.</returns>
		internal static string GenerateArticle(IParserInput request)
		{
			var article = string.Empty;
			var ordercode = request.Ordercode.ToUpperInvariant();

			if (MappingDic.ContainsKey(ordercode) == true)
			{
				article = MappingDic[ordercode];
			}

			return article;
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the mapped parts, if parsable. Otherwise null.</returns>
		internal static Dictionary<string, string> Parse(IParserInput request)
		{
			return new Dictionary<string, string>();
		}

		private static Dictionary<string, string> CreateMappingDic()
		{
			return new Dictionary<string, string>()
			{
				{ "X-AIR-CP-2T", "A00000046990" },
				{ "X-AIR-CP-TS", "A00000051848"},
				{ "X-AIR-ZMAS", "A00000046328"},
				{ "X-AIR-ZMO-MOD", "A00000046329"},
				{ "X-AIR-ZMO-MP", "A00000046331"},
				{ "X-AIR-ZMO-ANA", "A00000046330"},
				{ "X-AIR-ZMO-EXT", "A00000078353"},
				{ "X-AIR-ZMO-COVER", "A00000054103"},
				{ "X-SENS-TEMP-RH-SUP", "A00000027536"},
				{ "X-SENS-TEMP-RH-EXH", "A00000027537"},
				{ "X-SENS-TEMP-PT1000", "A00000027530"},
				{ "X-SENS-VOC", "A00000031935"},
				{ "X-SENS-CO2-RH", "A00000053260"},
				{ "X-SENS-DEWPT", "A00000064985"},
				{ "X-SENS-PIR-SM", "A00000053264"},
				{ "X-SENS-PIR-FM", "A00000053265"},
				{ "X-SENS-SPLITTER", "A00000027528"},
				{ "X-AIR-PCASE230V", "A00000064481"},
				{ "X-AIR-PCASE-C", "A00000064477"}
			};
		}
	}


}
