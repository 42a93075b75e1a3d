using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
	/// <summary>
	/// ParserXCube
	/// </summary>	
	internal class ParserXCube
		: ParserBase
	{
		/// <summary>
		/// Logger
		/// </summary>
		private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserXCube).FullName);

		private ParserXCube()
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
			return ("DEX-CUBE-C");
		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the mapped parts, if parsable. Otherwise null.</returns>
		internal static Dictionary<string, string> Parse(IParserInput request)
		{
			var dic = new Dictionary<string, string>();
			try
			{
				// Two part layouts are supported: 01.01 with 01.02, or 02.01 with 03.01. Both feed
				// DE01 and DE02. The first layout wins when both are present.
				if (request.Parts.ContainsKey("01.01") == true && request.Parts.ContainsKey("01.02") == true)
				{
					Map("01.01", request.Parts, "DE01", ref dic, throwExIfEmpty: true);
					Map("01.02", request.Parts, "DE02", ref dic, throwExIfEmpty: true);
				}
				else if (request.Parts.ContainsKey("02.01") == true && request.Parts.ContainsKey("03.01") == true)
				{
					Map("02.01", request.Parts, "DE01", ref dic, throwExIfEmpty: true);
					Map("03.01", request.Parts, "DE02", ref dic, throwExIfEmpty: true);
				}
				else
				{
					throw new Exception($"Parsing of {request.Serie} failed: Requiered keys not found");
				}
				Map("08.01", request.Parts, "DE09", ref dic, throwExIfEmpty: true);
				// One value from 08.01 fills both DE09 and DEB.28.
				Map("08.01", request.Parts, "DEB.28", ref dic, throwExIfEmpty: true);
				Map("09.01", request.Parts, "A10059", ref dic, throwExIfEmpty: true);
				Map("10.01", request.Parts, "A10056", ref dic, throwExIfEmpty: true);
				// 11.01 is optional and defaults to "0". Every other mapped part throws when it is
				// empty.
				Map("11.01", request.Parts, "A10060", ref dic, "0");
			}
			catch (Exception ex)
			{
				dic = null;
				throw new ParserException(request, ex);
			}
			return dic;
		}

		
	}
}
