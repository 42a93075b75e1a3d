/*
 * Turns a request into an article number and, for one series family, a small feature map. The
 * parent series is first normalized into a mapping key. A blank parent selects the DEFAULT table,
 * listed damper series select a damper key, and any other series yields an empty key, which
 * EvaluateRequest answers with false and GenerateArticle rejects. Under DEFAULT, the ERP attribute
 * 01.01 is looked up in a static dictionary built on first use. Under a damper key, GetStuff
 * derives the article from 01.01 and the parent order code. EvaluateRequest runs the same branches
 * as GenerateArticle, so calling it first tells whether GenerateArticle will produce a value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
	/// <summary>
	/// ParserJalleDor
	/// </summary>	
	public class ParserJalleDor
		: ParserBase
	{
		/// <summary>
		/// Logger
		/// </summary>
		private static readonly ILogger Log = LogManager.GetLogger( typeof( ParserJalleDor ) .FullName);

		/// <summary>
		/// Only DEFAULT is ever added to MappingDic; the two damper keys are never looked up in it
		/// and only steer requests to GetStuff.
		/// </summary>
		private static readonly string DEFAULT_MAPPING_KEY = "DEFAULT";
		private static readonly string FIREDAMPER_MAPPING_KEY = "FIREDAMPER";
		private static readonly string SMOKEDAMPER_MAPPING_KEY = "SMOKEDAMPER";

		/// <summary>
		/// Private constructor: the class is used only through its static members.
		/// </summary>
		private ParserJalleDor()
		{
		}

		private static Dictionary<string, Dictionary<string, string>> _MappingDic;
		/// <summary>
		/// Built by CreateMappingDic on first access and cached in _MappingDic for every later
		/// call.
		/// </summary>
		private static Dictionary<string, Dictionary<string, string>> MappingDic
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
		/// Returns DEFAULT for a blank parent series, a damper key for a listed series after
		/// normalizing, and an empty string for every other series.
		/// </summary>
		private static string GetMappingKey(string parentSeries)
		{
			string retVal = string.Empty;

			// seriesMappingKey
			if (string.IsNullOrWhiteSpace(parentSeries))
			{
				return DEFAULT_MAPPING_KEY;
			}

			// remove some stuff and bring to upper case for camparing reasons
			parentSeries = parentSeries.ToUpperInvariant()
				.Replace("-2014", "")
				.Replace("-AIRTRANSFER", "-AIRTRAN")
				.Replace("-TRANSFER", "-AIRTRAN")
				.Replace("-AIRTRAN", "-AIRTRANSFER");

			// Both suffix spellings end as -AIRTRANSFER after the replace chain.
			// "fk-eu-transfer-2014" becomes "FK-EU-TRANSFER", then "FK-EU-AIRTRAN", then
			// "FK-EU-AIRTRANSFER". "FK-EU-AIRTRANSFER" is first shortened to "FK-EU-AIRTRAN" and
			// restored by the last replace. Matching is exact after that, so any other suffix
			// misses both lists.
			if (new[] { "FK-EU", "FK-EU-AIRTRANSFER", "FKS-EU", "FKS-EU-AIRTRANSFER", "FKR-EU", "FKRS-EU", "FK2-EU", "FKA2-EU", "FK2-EU-AIRTRANSFER", "FKRS-EU-AIRTRANSFER", "KU-K30" }.Contains(parentSeries) == true)
			{
				retVal = FIREDAMPER_MAPPING_KEY;
			}
			else
			if (new[] { "EK2-EU", "EK-EU", "EK-JZ", "EK-JS" }.Contains(parentSeries) == true)
			{
				retVal = SMOKEDAMPER_MAPPING_KEY;
			}
			else
			if (string.IsNullOrWhiteSpace(parentSeries))
			{
				retVal = DEFAULT_MAPPING_KEY;
			};

			// An unlisted non-blank series leaves retVal empty, which callers treat as not
			// parsable.
			return retVal;
		}

		/// <summary>
		/// Retrieves the right value according to the matrix.
		/// </summary>
		/// <param name="series"></param>
		/// <param name="parentOrdercode"></param>
		/// <returns></returns>
		internal static string GetStuff( string series, string parentOrdercode )
		{
			string retVal = string.Empty;

			// series is the ERP 01.01 value. Cases that test parentOrdercode need it non-null,
			// while fixed cases such as AS-EM/SIL2 or the LON-WA1 entries ignore it. An unmatched
			// series or order code returns the empty string.
			switch( series )
			{
				case "AS-EM":
					{
						// Checks run in this order, so an order code holding both ZA07 and B24A
						// yields KOZA07.
						if( parentOrdercode.Contains( "ZA07" ) )
						{
							retVal = "KOZA07";
						}
						else if( parentOrdercode.Contains( "ZA08" ) )
						{
							retVal = "KOZA08";
						}
						else if( parentOrdercode.Contains( "ZA11" ) )
						{
							retVal = "KOZA11";
						}
						else if( parentOrdercode.Contains( "ZA12" ) )
						{
							retVal = "KOZA12";
						}
						else if( parentOrdercode.Contains( "B24A" ) )
						{
							retVal = "KOB24A";
						}
						break;
					}

				case "ELNOLOR-LINKBOX":
					{
						if( parentOrdercode.Contains( "ZA14" ) )
						{
							retVal = "KOZA14";
						}
						break;
					}

				case "AS-EM/SIL2":
					{
						retVal = "KOB24AS";
						break;
					}

				case "AS-EM/EK":
					{
						// B24AM is tested first because it contains B24A; the reverse order would
						// turn every B24AM code into KOB24A.
						if( parentOrdercode.Contains( "B24AM" ) )
						{
							retVal = "KOB24AM";
						}
						else if( parentOrdercode.Contains( "B24A" ) )
						{
							retVal = "KOB24A";
						}
						break;
					}

				case "AS-EM/M":
					{
						// Takes the last '/'-separated segment that starts with B24 and prefixes
						// KO, so "X/B24A/B24M" gives "KOB24M". With no such segment the result
						// stays empty.
						var matchingPart = parentOrdercode.Split( '/' )
														  .LastOrDefault( s => s.StartsWith( "B24" ) );
						if( string.IsNullOrEmpty( matchingPart ) == false )
						{
							retVal = "KO" + matchingPart;
						}
						break;
					}

				case "LON-WA1/B2":
					{
						retVal = "KOZL06";
						break;
					}

				case "LON-WA1/B2-AD":
					{
						retVal = "KOZL07";
						break;
					}

				case "LON-WA1/B2-AD230":
					{
						retVal = "KOZL08";
						break;
					}

				case "LON-WA1/B3":
					{
						retVal = "KOZL09";
						break;
					}

				case "LON-WA1/B3-AD":
					{
						retVal = "KOZL10";
						break;
					}

				case "LON-WA1/B3-AD230":
					{
						retVal = "KOZL10";
						break;
					}

				case "MB-BAC-WA1/2":
					{
						retVal = "KOZB01";
						break;
					}
			}

			return retVal;
		}


		/// <summary>
		/// Evaluates the incoming request for instant parsing.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns true if instant parsing is possible. Otherwise false.</returns>
		public static bool EvaluateRequest(IParserInput request)
		{
			// An empty key means the parent series is neither blank nor a listed damper series.
			string mappingKey = GetMappingKey(request.ParentSeries);
			if (string.IsNullOrWhiteSpace(mappingKey))
			{
				return false;
			}

			string erpSeriesKey = GetErpAttributeValue("01.01", request.Parts, throwException: true);

			bool retVal;
			// DEFAULT answers from the table; damper keys answer whether GetStuff can derive a
			// non-empty article.
			if (mappingKey == DEFAULT_MAPPING_KEY)
			{
				retVal = (MappingDic[mappingKey].ContainsKey(erpSeriesKey) == true);
			}
			else
			{
				retVal = (string.IsNullOrEmpty(GetStuff(erpSeriesKey, request.ParentOrdercode)) == false);
			}

			return retVal;
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the article group element.</returns>
		public static string GenerateArticle(IParserInput request)
		{
			// Mirrors EvaluateRequest branch for branch. For a request that evaluated false, this
			// either throws here, throws KeyNotFoundException from the dictionary indexer, or
			// returns an empty string from GetStuff.
			string mappingKey = GetMappingKey(request.ParentSeries);
			if (string.IsNullOrWhiteSpace(mappingKey))
			{
				throw new InvalidOperationException();
			}

			string erpSeriesKey = GetErpAttributeValue("01.01", request.Parts, throwException: true);

			string article;
			if (mappingKey == DEFAULT_MAPPING_KEY)
			{
				article = MappingDic[mappingKey][erpSeriesKey];
			}
			else
			{
				article = GetStuff(erpSeriesKey, request.ParentOrdercode);
			}

			return article;
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the mapped parts, if parsable. Otherwise null.</returns>
		public static Dictionary<string, string> Parse(IParserInput request)
		{
			// Starts empty, so any request outside the ELNOLOR-EC branch returns an empty map
			// rather than null.
			var dic = new Dictionary<string, string>( );
			try
			{
				// Serie is trimmed and upper-cased before comparison. Only the 01.01 values
				// ELNOLOR-EC-Z00 to ELNOLOR-EC-Z03 are mapped, so ELNOLOR-EC-GP passes the series
				// test but returns an empty map.
				if (request.Serie.Trim().ToUpperInvariant() == "ELNOLOR-EC")
				{
					string erpSeriesKey1 = GetErpAttributeValue("01.01", request.Parts, throwException: true);

					if (new[] { "ELNOLOR-EC-Z00", "ELNOLOR-EC-Z01", "ELNOLOR-EC-Z02", "ELNOLOR-EC-Z03" }.Contains(erpSeriesKey1))
					{
						dic = ParseELNOLOR_EC(request);;
					}
				}
			}
			catch( Exception ex )
			{
				dic = null;
				// Any failure inside the try is rethrown as ParserException carrying the request
				// and the original exception.
				throw new ParserException( request, ex );
			}
			return dic;
		}

		private static Dictionary<string, string> ParseELNOLOR_EC( IParserInput request)
		{
			var dic = new Dictionary<string, string>();

			string erpSeriesKey = GetErpAttributeValue("01.01", request.Parts, throwException: true);
			// Strips the prefix, so for example "ELNOLOR-EC-Z02" writes "Z02" to DE03.
			Map(erpSeriesKey.Replace("ELNOLOR-EC-", string.Empty), "DE03", ref dic);;

			return dic;
		}

		/// <summary>
		/// Holds a single DEFAULT table keyed by the exact 01.01 value with the default
		/// case-sensitive comparer, so keys must match the ERP spelling, including case and spaces.
		/// Dictionary.Add throws on a duplicate key, so adding an existing key breaks the first
		/// MappingDic access. Several keys share one article, e.g. ELNOLOR-A1305 and ELNOLOR-A1375.
		/// </summary>
		private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
		{
			var dic = new Dictionary<string, Dictionary<string, string>>();
			var dicDefault = new Dictionary<string, string>();

			// DEFAULT
			dicDefault.Add("TP043N", "A00000027373");
			dicDefault.Add("TP057N", "M546FG2");
			dicDefault.Add("TP104N", "M546FG3");
			dicDefault.Add("TP121N", "M546FG4");
			dicDefault.Add("ELNOLOR-A1305", "M516EF9");
			dicDefault.Add("ELNOLOR-A1306", "M516EG0");
			dicDefault.Add("ELNOLOR-A1353", "M516EI1");
			dicDefault.Add("ELNOLOR-A1354", "M516EI2");
			dicDefault.Add("ELNOLOR-A1412", "A00000068544");
			dicDefault.Add("ELNOLOR-A1375", "M516EF9");
			dicDefault.Add("ELNOLOR-A3225", "M516EM1");
			dicDefault.Add("ELNOLOR-A3226", "M516EM1");
			dicDefault.Add("ELNOLOR-A041S", "M516EK5");
			dicDefault.Add("ELNOLOR-ZB0252/F-Link","M516EG5");
			dicDefault.Add("ELNOLOR-Z0119", "M516EE6");
			dicDefault.Add("ELNOLOR-A1146", "M516EH9");
			dicDefault.Add("ELNOLOR-D1030", "M516EL2");
			dicDefault.Add("ELNOLOR-D4011", "M516EL1");
			dicDefault.Add("ELNOLOR-D4012", "M516EL0");
			dicDefault.Add("ELNOLOR-D4013", "M516EK9");
			dicDefault.Add("ELNOLOR-A1256", "M516EK3");
			dicDefault.Add("ELNOLOR-A1258", "M516EK4");

			dicDefault.Add("ELNOLOR-SVR01", "B150P08");
			dicDefault.Add("ELNOLOR-SVR02", "B150P09");

			dicDefault.Add("ELNOLOR-SVC01DP", "B150P04DP");
			dicDefault.Add("ELNOLOR-SVC02DP", "B150P05DP");
			dicDefault.Add("ELNOLOR-SVC03DP", "B150P06DP");
			dicDefault.Add("ELNOLOR-SVC04DP", "B150P07DP");

			dicDefault.Add("ELNOLOR-SVC01DPR", "B150P04DPR");
			dicDefault.Add("ELNOLOR-SVC02DPR", "B150P05DPR");
			dicDefault.Add("ELNOLOR-SVC03DPR", "B150P06DPR");
			dicDefault.Add("ELNOLOR-SVC04DPR", "B150P07DPR");

			dicDefault.Add("ELNOLOR-SVC01DPRR", "B150P04DPRR");
			dicDefault.Add("ELNOLOR-SVC02DPRR", "B150P05DPRR");
			dicDefault.Add("ELNOLOR-SVC03DPRR", "B150P06DPRR");
			dicDefault.Add("ELNOLOR-SVC04DPRR", "B150P07DPRR");

			dicDefault.Add("ELNOLOR-SVC01MB", "B150P04MB");
			dicDefault.Add("ELNOLOR-SVC02MB", "B150P05MB");
			dicDefault.Add("ELNOLOR-SVC03MB", "B150P06MB");
			dicDefault.Add("ELNOLOR-SVC04MB", "B150P07MB");

			dicDefault.Add("ELNOLOR-SVC01MBR", "B150P04MBR");
			dicDefault.Add("ELNOLOR-SVC02MBR", "B150P05MBR");
			dicDefault.Add("ELNOLOR-SVC03MBR", "B150P06MBR");
			dicDefault.Add("ELNOLOR-SVC04MBR", "B150P07MBR");

			dicDefault.Add("ELNOLOR-SVC01MBRR", "B150P04MBRR");
			dicDefault.Add("ELNOLOR-SVC02MBRR", "B150P05MBRR");
			dicDefault.Add("ELNOLOR-SVC03MBRR", "B150P06MBRR");
			dicDefault.Add("ELNOLOR-SVC04MBRR", "B150P07MBRR");
			
			
			dicDefault.Add("AS-EP", "M536AN7");
			dicDefault.Add("AS-EM", "A00000018487");
			dicDefault.Add("AS-EM/SIL2", "M516EH4");
			dicDefault.Add("AS-EM/C", "M516EE5");
			dicDefault.Add("AS-EM/EK", "A00000046617");
			dicDefault.Add("AS-EM/M", "A00000076926");
			
			dicDefault.Add("ELNOLOR-A005S", "M536AV8");
			dicDefault.Add("ELNOLOR-Z0094", "M516EE2");
			dicDefault.Add("ELNOLOR-Z0047", "M546FA2");
			dicDefault.Add("ELNOLOR-A4000", "M516EB5");
			dicDefault.Add("ELNOLOR-74406", "M516EK8");
			dicDefault.Add("ELNOLOR-70581", "M516EK7");
			dicDefault.Add("ELNOLOR-70413", "M516EI3");
			dicDefault.Add("ELNOLOR-70113", "M516EI4");
			dicDefault.Add("ELNOLOR-70096", "M516EB2");
			dicDefault.Add("ELNOLOR-DP Stecker", "M516EG6");
			dicDefault.Add("ELNOLOR-Z0045", "M546FA0");
			dicDefault.Add("ELNOLOR-A1145", "M516EH0");
			dicDefault.Add("LON-WA1/FT3", "M546FG5");
			dicDefault.Add("LON-WA4/B", "M536AQ2");

			dicDefault.Add("LON-WA1/B3", "A00000032360");
			dicDefault.Add("WA1/AD","A00000060257");
			dicDefault.Add("WA1/AD230","A00000060258");

			dicDefault.Add("MB-BAC-WA1/2","A00000045972");
			
			// ELNOLOR-EC-...
			dicDefault.Add( "ELNOLOR-EC-GP", "M516EJ8" );
			dicDefault.Add( "ELNOLOR-EC-Z00", "DETNC-EC" );
			dicDefault.Add( "ELNOLOR-EC-Z01", "DETNC-EC" );
			dicDefault.Add( "ELNOLOR-EC-Z02", "DETNC-EC" );
			dicDefault.Add( "ELNOLOR-EC-Z03", "DETNC-EC" );
			dicDefault.Add( "ELNOLOR-EC-AZM", "M516EK0" );
			dicDefault.Add("ELNOLOR-LINKBOX","A00000019087");
			dicDefault.Add("TP043EC","A00000044773");
			dicDefault.Add("TP070EC","A00000077707");

			dicDefault.Add("AS-EM/B", "M536AR3");
			dicDefault.Add("Kabelsatz AS-RM/BD", "M596ED1");
			dicDefault.Add("Batterie EK02","M516EF2");
			dicDefault.Add("Steckadapter", "M516EF0");
			dicDefault.Add("ELNOLOR-ZB0523", "M516EH8");
			dicDefault.Add("Adressierkabel", "M546ET8");
			dicDefault.Add("Programmierkabel", "M546FB6");
			dicDefault.Add ("Konsole", "A00000020050");

			dicDefault.Add("ELNOLOR-SVD-TP043", "B150P31");
			dicDefault.Add("ELNOLOR-SVD-TP043EC", "B150P35");
			dicDefault.Add("ELNOLOR-SVD-TP070EC", "A00000076057");
			dicDefault.Add("ELNOLOR-SVD-TP057", "B150P32");
			dicDefault.Add("ELNOLOR-SVD-TP104", "B150P33");
			dicDefault.Add("ELNOLOR-SVD-TP121", "B150P34");
			
			
			// The damper keys get no table here; they are served by GetStuff.
			dic.Add( DEFAULT_MAPPING_KEY, dicDefault );

			return dic;
		}
	}
}
