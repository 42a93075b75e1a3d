/*
 * Handles accessory requests. GenerateArticle and Parse both split on whether Serie equals
 * XCC-FILTERS, ignoring case: that case gives DEXCC-ACC-FI with Parse_DEXCC_ACC_FI, and everything
 * else gives DEXCC-ACC with Parse_DEXCC_ACC. Each helper wraps its own failures in an
 * InvalidOperationException naming the series, and Parse wraps that again in ParserException.
 * EvaluateRequest ignores the request and only compares the given version with 2.3.18.2.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
	/// <summary>
	/// ParserXCubeAccessories
	/// </summary>	
	internal class ParserXCubeAccessories
		: ParserBase
	{
		/// <summary>
		/// Logger
		/// </summary>
		private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserXCubeAccessories).FullName);

		private ParserXCubeAccessories()
		{
		}


		/// <summary>
		/// Evaluates the incoming request for instant parsing.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns true if instant parsing is possible. Otherwise false.</returns>
		internal static bool EvaluateRequest(IParserInput request, Version cysadexVersion) => (cysadexVersion >= Version.Parse("2.3.18.2"));

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the article group element.</returns>
		internal static string GenerateArticle(IParserInput request)
		{
			if (string.Compare(request.Serie, "XCC-FILTERS", StringComparison.InvariantCultureIgnoreCase) == 0)
				return ("DEXCC-ACC-FI");
			else
				return ("DEXCC-ACC");
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the mapped parts, if parsable. Otherwise null.</returns>
		internal static Dictionary<string, string> Parse(IParserInput request)
		{
			try
			{
				if (string.Compare(request.Serie, "XCC-FILTERS", StringComparison.InvariantCultureIgnoreCase) == 0)
					return Parse_DEXCC_ACC_FI(request);
				else
					return Parse_DEXCC_ACC(request);

			}
			catch(Exception exception)
			{
				throw new ParserException( request, exception );
			}
		}

		private static Dictionary<string, string> Parse_DEXCC_ACC(IParserInput request)
		{
			var dic = new Dictionary<string, string>();
			try
			{
				// XCC-ROM takes the parent from 01.02 and every other series from
				// 01.PARENTMACHINE; both reads tolerate a missing value.
				var parentSeries = GetErpAttributeValue((request.Serie.ToUpper() == "XCC-ROM") ? "01.02" : "01.PARENTMACHINE", request.Parts, false);
				var operatingSide = GetErpAttributeValue("01.OPERATINGSIDE", request.Parts, false);
				if (new[] { "XCC-CD", "XCC-EHD", "XCC-HCM", "XCC-HD", "XCC-HM", "XCC-LON", "XCC-P", "XCC-RO", "XCC-S", "XCC-V", "XCC-CPC", "XCC-LE" }.Contains(request.Serie.ToUpper()))
				{
					// Writes the text after the first hyphen of Serie as given, so XCC-HCM yields
					// HCM and xcc-hcm yields hcm.
					Map(request.Serie.Split('-')[1], "DE00", ref dic);
				}
				else if (new[] { "XCC-MSR" }.Contains(request.Serie.ToUpper()))
				{
					Map("01.01", request.Parts, "DE00", ref dic, throwExIfEmpty: true);
				}
				else if (new[] { "XCC-FILTERS" }.Contains(request.Serie.ToUpper()))
				{
					var keyA = GetErpAttributeValue("01.01", request.Parts, throwException: true);
					var keyB = GetErpAttributeValue("01.02", request.Parts, throwException: true);
					Map(string.Format("{0}-{1}", keyA, keyB), "DE00", ref dic);
				}
				else if (new[] { "XCC-ROM" }.Contains(request.Serie.ToUpper()))
				{
					var keyA = GetErpAttributeValue("01.01", request.Parts, throwException: true);
					// For example, 01.01 "X1" yields "ROM-X1".
					Map(string.Format("ROM-{0}", keyA), "DE00", ref dic);
				}

				if (!string.IsNullOrWhiteSpace(operatingSide))
				{
					Map(operatingSide, "DE01", ref dic);
				}
				if (!string.IsNullOrWhiteSpace(parentSeries))
				{
					// A parent series "A/B" puts "A" in DE02 and, further down, "B" in DE09. A
					// non-blank value without '/' makes index 1 throw, which is reported as a
					// parsing failure.
					Map(parentSeries.Split('/')[0], "DE02", ref dic);
				}
				// These three checks compare Serie as given, without upper-casing.
				if (request.Serie == "XCC-V")
				{
					Map("01.01", request.Parts, "DE03", ref dic, throwExIfEmpty: true);
				}
				if (request.Serie == "XCC-CD")
				{
					Map("01.01", request.Parts, "DE04", ref dic, throwExIfEmpty: true);
				}
				if (request.Serie == "XCC-S")
				{
					Map("01.01", request.Parts, "DE05", ref dic, throwExIfEmpty: true);
				}
				if (!string.IsNullOrWhiteSpace(parentSeries))
				{
					Map(parentSeries.Split('/')[1], "DE09", ref dic);
				}
				if (new[] { "XCC-HCM", "XCC-HM" }.Contains(request.Serie.ToUpper()))
				{
					Map("02.01", request.Parts, "A10060", ref dic, "0");
				}
			}
			catch (Exception exception)
			{
				// The message carries the series and the inner message, and the original exception
				// is kept as InnerException.
				throw new InvalidOperationException(string.Format("Parsing of {0} failed: {1}",
					request.Serie, exception.Message), exception);
			}
			return dic;
		}

		private static Dictionary<string, string> Parse_DEXCC_ACC_FI(IParserInput request)
		{
			var dic = new Dictionary<string, string>();
			try
			{
				// Both parts are required; for example "F5" and "G2" give "F5-G2" in DE00.
				var keyA = GetErpAttributeValue("01.01", request.Parts, throwException: true);
				var keyB = GetErpAttributeValue("01.02", request.Parts, throwException: true);
				Map(string.Format("{0}-{1}", keyA, keyB), "DE00", ref dic);
				// 01.PARENTMACHINE is required here and must contain '/', since DE02 and DE09 take
				// its first and second segments.
				var filterConnect = GetErpAttributeValue("01.PARENTMACHINE", request.Parts, throwException: true);
				Map(filterConnect.Split('/')[0], "DE02", ref dic);
				Map(filterConnect.Split('/')[1], "DE09", ref dic);
			}
			catch (Exception exception)
			{
				throw new InvalidOperationException(string.Format("Parsing of {0} failed: {1}",
					request.Serie, exception.Message), exception);
			}
			return dic;
		}
	}
}
