/*
 * Maps weather louvre requests of series WG and WGK to an article discriminator and a feature map.
 * GenerateArticle builds the discriminator from the series and ERP attribute 01.01. Parse calls it
 * again and dispatches on the result to one of four helpers, each of which copies ERP attributes
 * into DE keys. The helpers share the layout of attributes 01.02 to 03.01 and differ in the target
 * key for 01.02 and in which colour codes from 04.01 they accept. A discriminator with no helper,
 * such as DEWGK-A2, makes Parse return null.
 */
using System;
using System.Collections.Generic;
using NLog;
using System.Reflection;

namespace CYSADEX.Services.FeatureList.Parser
{
	/// <summary>
	/// ParserWeatherLouvre
	/// </summary>
	internal class ParserWeatherLouvre
		: ParserBase
	{
		/// <summary>
		/// Logger
		/// </summary>
		private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserWeatherLouvre).FullName);
		private static readonly string LogTypeName = "ParserWeatherLouvre";



		private ParserWeatherLouvre()
		{
		}


		/// <summary>
		/// Evaluates the incoming request for instant parsing.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns true if instant parsing is possible. Otherwise false.</returns>
		internal static bool EvaluateRequest(IParserInput request)
		{
			// Upper-cased but not trimmed, unlike GenerateArticle, so " WG" is rejected here.
			switch (request.Serie.ToUpperInvariant())
			{
				case "WG":
					{
						return true;
					}
				case "WGK":
					{
						return true;
					}
				default:
					{
						return false;
					}
			}

		}

		/// <summary>
		/// Parses the incoming request.
		/// </summary>
		/// <param name="request">The given serie and the requested extended key.</param>
		/// <returns>Returns the article group element.</returns>
		internal static string GenerateArticle(IParserInput request)
		{
			string article = string.Empty;
			string giveAwayValue = string.Empty;
			// WG tolerates a blank 01.01 and falls back to the bare DEWG, while WGK reads 01.01
			// with the throw flag set. Example: WG with 01.01 "AL" gives "DEWG-AL". Any other
			// series leaves the article empty.
			switch (request.Serie.Trim().ToUpperInvariant())
			{


				case "WG":
					{ giveAwayValue = GetErpAttributeValue("01.01", request.Parts, false);
						if (string.IsNullOrWhiteSpace(giveAwayValue))
						{
							article = "DEWG";
						}
						else
						{
							article = string.Format("DEWG-{0}", giveAwayValue);
						}
						break;
					}

				case "WGK":
					{
						giveAwayValue = GetErpAttributeValue("01.01", request.Parts, true);
						article = string.Format("DEWGK-{0}", giveAwayValue);
						break;
					}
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
			Dictionary<string, string> dic = null;
			// Computed before the try, so exceptions from GenerateArticle reach the caller
			// unwrapped rather than as ParserException.
			string discriminator = GenerateArticle(request);
			// The guard keeps MethodBase.GetCurrentMethod, a reflection call, from running when
			// debug logging is off.
			if (Log.IsDebugEnabled)
			{
				Log.Debug("{0}.{1} with discriminator={2}.",
					LogTypeName, MethodBase.GetCurrentMethod().Name, discriminator);
			}

			try
			{
				// Matched case-insensitively; an empty or unlisted discriminator leaves dic null.
				switch (discriminator.ToUpperInvariant())
				{
					case "DEWG":
						{
							dic = ParseWG(request);
							break;
						}
					case "DEWG-A2":
						{
							dic = ParseWG_A2(request);
							break;
						}
					case "DEWG-AL":
						{
							dic = ParseWG_AL(request);
							break;
						}
					case "DEWGK-AL":
						{
							dic = ParseWGK_AL(request);
							break;
						}
				}
			}
			catch (Exception ex)
			{
				// NotSupportedException and conversion errors from the helpers surface here as
				// ParserException.
				throw new ParserException(request, ex);
			}
			return dic;
		}

		private static Dictionary<string, string> ParseWG(IParserInput request)
		{
			var dic = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE17", ref dic, "0");
			Map("01.03", request.Parts, "DE08", ref dic, "0");
			Map("02.01", request.Parts, "DE1.10", ref dic, true);

			Map("02.02", request.Parts, "DE1.11", ref dic, true);

			Map("03.01", request.Parts, "DE2.1", ref dic, "0");
			// A missing 04.01 falls back to "0", which adds no colour detail beyond DE4.
			string colour = GetErpAttributeValue("04.01", request.Parts, "0");
			Map(colour, "DE4", ref dic);

			switch (colour)
			{
				case "0":
					{
						break;
					}

				case "P1":
					{
						// Strips the RAL prefix: "ral 9010" becomes "9010", which converts to 9010
						// for GetRalGlossLevel. Any non-numeric remainder makes Convert.ToInt32
						// throw FormatException.
						string normalize(string value) => value.ToUpper().Replace("RAL", "").Trim();
						string color = normalize(GetErpAttributeValue("04.02", request.Parts, throwException: true));
						Map(color, "DE5.1", ref dic);

						int colorAsInt = Convert.ToInt32(color);
						Map(GetRalGlossLevel(colorAsInt), "DE5", ref dic);
						break;
					}

				default:
					{
						// Colours other than 0 and P1 are rejected for plain WG.
						throw new NotSupportedException();
					}
			}

			return dic;
		}

		private static Dictionary<string, string> ParseWG_AL(IParserInput request)
		{
			var dic = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE17", ref dic, "0");
			Map("01.03", request.Parts, "DE08", ref dic, "0");
			Map("02.01", request.Parts, "DE1.10", ref dic, true);
			Map("02.02", request.Parts, "DE1.11", ref dic, true);

			Map("03.01", request.Parts, "DE2.1", ref dic, "0");
			string colour = GetErpAttributeValue("04.01", request.Parts, "0");
			Map(colour, "DE4", ref dic);

			// C# forbids fall-through between sections, so P1 and S2 reach the shared exit with
			// goto case "0". S2 additionally copies 04.03 into DE5.7; S3 adds nothing.
			switch (colour)
			{
				case "P1":
				{
					string normalize(string value) => value.ToUpper().Replace("RAL", "").Trim();
					string color = normalize(GetErpAttributeValue("04.02", request.Parts, throwException: true));
					Map(color, "DE5.1", ref dic);

					int colorAsInt = Convert.ToInt32(color);
					Map(GetRalGlossLevel(colorAsInt), "DE5", ref dic);
					goto case "0";
				}
				case "S2":
				{
					Map(GetErpAttributeValue("04.03", request.Parts, throwException: true), "DE5.7", ref dic);
						goto case "0";
				}
				case "0":
				case "S3":
				{
						break;
				}
				default:
				{
					throw new NotSupportedException();
				}
			}

			return dic;
		}
		private static Dictionary<string, string> ParseWG_A2(IParserInput request)
		{
			var dic = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE17", ref dic, "0");
			Map("01.03", request.Parts, "DE08", ref dic, "0");
			Map("02.01", request.Parts, "DE1.10", ref dic, true);
			Map("02.02", request.Parts, "DE1.11", ref dic, true);

			// No colour attributes are read for the A2 variant.
			Map("03.01", request.Parts, "DE2.1", ref dic, "0");
			

			return dic;
		}
		private static Dictionary<string, string> ParseWGK_AL(IParserInput request)
		{
			var dic = new Dictionary<string, string>();

			// WGK writes 01.02 to DE02 where the WG helpers use DE17.
			Map("01.02", request.Parts, "DE02", ref dic, "0");
			Map("01.03", request.Parts, "DE08", ref dic, "0");
			Map("02.01", request.Parts, "DE1.10", ref dic, true);
			Map("02.02", request.Parts, "DE1.11", ref dic, true);

			Map("03.01", request.Parts, "DE2.1", ref dic, "0");
			string colour = GetErpAttributeValue("04.01", request.Parts, "0");
			Map(colour, "DE4", ref dic);

			// Same colour handling as ParseWG_AL, except that S3 is not listed and throws
			// NotSupportedException.
			switch (colour)
			{
				case "P1":
				{
					string normalize(string value) => value.ToUpper().Replace("RAL", "").Trim();
					string color = normalize(GetErpAttributeValue("04.02", request.Parts, throwException: true));
					Map(color, "DE5.1", ref dic);

					int colorAsInt = Convert.ToInt32(color);
					Map(GetRalGlossLevel(colorAsInt), "DE5", ref dic);
					goto case "0";
				}
				case "S2":
				{
					Map(GetErpAttributeValue("04.03", request.Parts, throwException: true), "DE5.7", ref dic);
						goto case "0";
				}
				case "0":
				{
						break;
				}
				default:
				{
					throw new NotSupportedException();
				}
			}

			return dic;
		}
	}
}
