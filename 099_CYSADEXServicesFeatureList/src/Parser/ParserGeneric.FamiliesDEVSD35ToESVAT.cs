/*
 * Turns the attribute codes in a request's Parts (such as "07.06" or "12.01") into flat string
 * dictionaries, with one static parser per product family. Each parser creates a new dictionary
 * and passes it by ref to a series of Map calls, each of which pairs one source code, or a value
 * computed here, with one output key. It then returns that dictionary, and no state is kept
 * between calls. Most parsers end with a shared surface step: GetSurfaceOptions reads two codes,
 * the surface goes to the "4" key, and colour and gloss are written only when the surface is "P1".
 * The families differ only in which codes they read, which keys they write, and a few computed
 * values.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
	public partial class ParserGeneric : ParserBase
	{
		#region Parsers
		/// <summary>
		/// Reads group 01 into DE01 to DE05, the order-related codes of groups 02 and 09, 03.01 and
		/// 04.01, the surface from 05.01/05.02, and finally 07.01 and 08.01. Parse_DEVSD50 repeats
		/// this sequence step for step, so a change to one usually has to be made in both.
		/// </summary>
		private static Dictionary<string, string> Parse_DEVSD35(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "DE01", ref result, true);
			Map("01.02", request.Parts, "DE03", ref result, true);
			Map("01.03", request.Parts, "DE04", ref result, "0");
			Map("01.04", request.Parts, "DE05", ref result, "0");

			// 02.01 is read only once and used twice: it is written to DE1.12, and it is passed as
			// the last argument when 09.02 is mapped to DE1.18. In that second call it takes the
			// place where the neighbouring calls pass "0".
			var acspOrder = GetErpAttributeValue("02.01", request.Parts, "0");

			Map(acspOrder, "DE1.12", ref result);
			Map("02.02", request.Parts, "DE1.15", ref result, "0");
			Map("02.03", request.Parts, "DE1.16", ref result, "0");
			Map("09.02", request.Parts, "DE1.18", ref result, acspOrder);
			// The C# == test on strings is ordinal and case sensitive. "AB" gives "J", while "ab",
			// "AB " or a null lookup give "N". DE08 is therefore written on every call, whatever
			// 09.05 holds.
			Map(GetErpAttributeValue("09.05", request.Parts, false) == "AB" ? "J" : "N", "DE08", ref result);
			// The output key here is the bare "X", not a DE-prefixed key like the others in this
			// method.
			Map("09.03", request.Parts, "X", ref result, false);

			Map("03.01", request.Parts, "DE2", ref result, "0");
			Map("04.01", request.Parts, "DE3", ref result, "0");

			// The surface result is fetched once and reused. DE4 always receives Surface. For any
			// surface other than "P1", this method writes neither DE5.1 nor DE5, so those keys are
			// left out of the dictionary rather than set to empty values.
			var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			Map("07.01", request.Parts, "DE6", ref result, "0");
			Map("08.01", request.Parts, "DE6.1", ref result, "0");

			return result;
		}

		/// <summary>
		/// Matches Parse_DEVSD35 call for call: the same codes, keys, last arguments, surface codes
		/// 05.01/05.02 and surface number 9010.
		/// </summary>
		private static Dictionary<string, string> Parse_DEVSD50(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "DE01", ref result, true);
			Map("01.02", request.Parts, "DE03", ref result, true);
			Map("01.03", request.Parts, "DE04", ref result, "0");
			Map("01.04", request.Parts, "DE05", ref result, "0");

			var acspOrder = GetErpAttributeValue("02.01", request.Parts, "0");

			Map(acspOrder, "DE1.12", ref result);
			Map("02.02", request.Parts, "DE1.15", ref result, "0");
			Map("02.03", request.Parts, "DE1.16", ref result, "0");
			Map("09.02", request.Parts, "DE1.18", ref result, acspOrder);
			Map(GetErpAttributeValue("09.05", request.Parts, false) == "AB" ? "J" : "N", "DE08", ref result);
			Map("09.03", request.Parts, "X", ref result, false);

			Map("03.01", request.Parts, "DE2", ref result, "0");
			Map("04.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			Map("07.01", request.Parts, "DE6", ref result, "0");
			Map("08.01", request.Parts, "DE6.1", ref result, "0");

			return result;
		}

		/// <summary>
		/// Writes numeric I/A keys for groups 01 to 06 and 08. The surface step still writes the
		/// DE-prefixed keys DE4, DE5.1 and DE5, so the output mixes both naming schemes.
		/// </summary>
		private static Dictionary<string, string> Parse_DEPL18(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "I10005", ref result, true);
			Map("01.02", request.Parts, "A10035", ref result, true);
			Map("01.03", request.Parts, "A10036", ref result, true);
			Map("01.04", request.Parts, "A10038", ref result, false);

			Map("02.01", request.Parts, "I10006", ref result, false);
			Map("02.02", request.Parts, "I10007", ref result, false);
			Map("02.03", request.Parts, "I10008", ref result, "0");

			Map("03.01", request.Parts, "I10009", ref result, false);
			Map("03.02", request.Parts, "A10040", ref result, "0");
			Map("03.03", request.Parts, "A10041", ref result, "0");
			Map("03.04", request.Parts, "A10032", ref result, "0");
			Map("03.05", request.Parts, "A10037", ref result, "0");

			Map("04.01", request.Parts, "A10042", ref result, "0");
			Map("05.01", request.Parts, "A10043", ref result, "0");
			Map("06.01", request.Parts, "A10044", ref result, "0");

			// This family passes 0 as the numeric argument. Parse_DEPL35 and the other surface
			// calls in this file pass 9010.
			var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 0);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			Map("08.01", request.Parts, "A10046", ref result, "0");

			return result;
		}

		/// <summary>
		/// Never reads request and returns a new empty dictionary on every call. In this file only
		/// this method and Parse_DEPL35_CS carry the Parser attribute.
		/// </summary>
		[CYSADEX.Services.FeatureList.Parser.Parser("DEPL18-CS")]
		private static Dictionary<string, string> Parse_DEPL18_CS(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			return result;
		}

		/// <summary>
		/// Has the same layout as Parse_DEPL18, with four differences: 01.02 gets "S" as its last
		/// argument instead of true, 02.03 gets false instead of "0", 02.04 is added as I10011, and
		/// the surface call passes 9010 instead of 0.
		/// </summary>
		private static Dictionary<string, string> Parse_DEPL35(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "I10005", ref result, true);
			Map("01.02", request.Parts, "A10035", ref result, "S");
			Map("01.03", request.Parts, "A10036", ref result, true);
			Map("01.04", request.Parts, "A10038", ref result, false);

			Map("02.01", request.Parts, "I10006", ref result, false);
			Map("02.02", request.Parts, "I10007", ref result, false);
			Map("02.03", request.Parts, "I10008", ref result, false);
			Map("02.04", request.Parts, "I10011", ref result, false);

			Map("03.01", request.Parts, "I10009", ref result, false);
			Map("03.02", request.Parts, "A10040", ref result, "0");
			Map("03.03", request.Parts, "A10041", ref result, "0");
			Map("03.04", request.Parts, "A10032", ref result, "0");
			Map("03.05", request.Parts, "A10037", ref result, "0");

			Map("04.01", request.Parts, "A10042", ref result, "0");
			Map("05.01", request.Parts, "A10043", ref result, "0");
			Map("06.01", request.Parts, "A10044", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			Map("08.01", request.Parts, "A10046", ref result, "0");

			return result;
		}

		/// <summary>
		/// The numbering shifts compared with Parse_DEPL35. A10035 is set to the constant "S" with
		/// no lookup, 01.02 feeds A10036, group 02 feeds I10017 to I10019, 03.01 feeds A10043 and
		/// 05.01 feeds A10046.
		/// </summary>
		[CYSADEX.Services.FeatureList.Parser.Parser("DEPL35-CS")]
		private static Dictionary<string, string> Parse_DEPL35_CS(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "I10005", ref result, true);
			Map("S", "A10035", ref result);
			Map("01.02", request.Parts, "A10036", ref result, true);

			Map("02.01", request.Parts, "I10017", ref result, "0");
			Map("02.02", request.Parts, "I10018", ref result, "0");
			Map("02.03", request.Parts, "I10019", ref result, "0");

			Map("03.01", request.Parts, "A10043", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "04.01", "04.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			// Unlike the other surface blocks in this file, "P1" here adds only the colour code
			// DE5.1. No gloss level is written to DE5.
			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
			}

			Map("05.01", request.Parts, "A10046", ref result, "0");

			return result;
		}

		/// <summary>
		/// Writes ES-prefixed keys. 07.03 goes to ES12 and 07.06 to ES01, and group 09 fills ES1.12
		/// and ES1.11.
		/// </summary>
		private static Dictionary<string, string> Parse_ESAF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.03", request.Parts, "ES12", ref result, true);
			Map("07.06", request.Parts, "ES01", ref result, true);
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			// The surface key is rewritten for one case. If Surface is "P1" and RalCode is exactly
			// the string "9010", ES4 gets "P0". For example, "P1" with "7016" keeps ES4 = "P1",
			// and any other surface is copied as it is.
			if (surfaceOptions.Surface == "P1" && surfaceOptions.RalCode == "9010")
			{
				Map("P0", "ES4", ref result);
			}
			else
			{
				Map(surfaceOptions.Surface, "ES4", ref result);
			}
			// This second test checks Surface itself, not the value just written to ES4. So "P1"
			// with "9010" still writes ES5.1 = "9010" and ES5, next to ES4 = "P0".
			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Uses the same codes as Parse_ESAF, but with DE keys and no P0 rewrite. Here 07.03 goes
		/// to DE01 and 07.06 to DE02, while families such as DEAT put 07.06 into DE01.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.03", request.Parts, "DE01", ref result, true);
			Map("07.06", request.Parts, "DE02", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Follows Parse_DEAF and adds 10.01 → DE2 and 11.01 → DE3, each with "0" as the last
		/// argument.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAH(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.03", request.Parts, "DE01", ref result, true);
			Map("07.06", request.Parts, "DE02", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Builds ES01 from two codes instead of mapping one code directly. The rest follows the
		/// DEAH sequence with ES keys.
		/// </summary>
		private static Dictionary<string, string> Parse_ESAH(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			// The order number is read with false and the material number with true, and the two
			// are then joined. For example, material "4711" and order "123" give ES01 =
			// "4711-123". A null material with order "123" gives "-123", because C# joins null as
			// an empty string.
			var orderNumber = GetErpAttributeValue("07.01", request.Parts, false);
			var materialNumber = GetErpAttributeValue("07.06", request.Parts, true);
			if (!string.IsNullOrWhiteSpace(orderNumber))
			{
				Map(materialNumber + "-" + orderNumber, "ES01", ref result);
			}
			else
			{
				// When the order number is null, empty or whitespace, only the material number is
				// written. The ?? "" turns a null material into an empty string, so ES01 is
				// written on this path either way.
				Map(materialNumber ?? "", "ES01", ref result);
			}
			Map("07.03", request.Parts, "ES12", ref result, true);
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");
			Map("11.01", request.Parts, "ES3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// The same as Parse_DEAH without 10.01 and 11.01, so DE2 and DE3 are never written.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAH_EF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.03", request.Parts, "DE01", ref result, true);
			Map("07.06", request.Parts, "DE02", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Starts at 07.06 → DE01 and never reads 07.03. It then maps group 09, 10.01 → DE2, 11.01
		/// → DE3, and the surface.
		/// </summary>
		private static Dictionary<string, string> Parse_DEASL(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Mirrors Parse_DEASL with ES keys. ES01 comes straight from 07.06, with no order-number
		/// suffix as in Parse_ESAH.
		/// </summary>
		private static Dictionary<string, string> Parse_ESASL(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "ES01", ref result, true);
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");
			Map("11.01", request.Parts, "ES3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// The call sequence is identical to Parse_DEASL, Parse_DESL, Parse_DETR, Parse_DETRS and
		/// Parse_DEVAT.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Builds ES01 the same way as Parse_ESAH, but drops 07.03 → ES12. The rest follows
		/// Parse_ESASL.
		/// </summary>
		private static Dictionary<string, string> Parse_ESAT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			// Same join as Parse_ESAH: a non-blank 07.01 gives "material-order", otherwise the
			// material alone, or "" if it is null.
			var orderNumber = GetErpAttributeValue("07.01", request.Parts, false);
			var materialNumber = GetErpAttributeValue("07.06", request.Parts, true);
			if (!string.IsNullOrWhiteSpace(orderNumber))
			{
				Map(materialNumber + "-" + orderNumber, "ES01", ref result);
			}
			else
			{
				Map(materialNumber ?? "", "ES01", ref result);
			}
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");
			Map("11.01", request.Parts, "ES3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Parse_DEAT without 10.01 and 11.01. Only DE01, group 09 and the surface keys are
		/// written.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAT_EF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Maps 10.01 → DE2 but not 11.01, so DE3 is never written for this family.
		/// </summary>
		private static Dictionary<string, string> Parse_DEAWT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Mirrors Parse_DEAWT with ES keys, including the missing 11.01/ES3.
		/// </summary>
		private static Dictionary<string, string> Parse_ESAWT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "ES01", ref result, true);
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// 07.06 goes to ES02 after the conversion below, and ES01 is never written here. The rest
		/// follows Parse_ESAWT.
		/// </summary>
		private static Dictionary<string, string> Parse_ESAGS(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			// Only the exact string "A" is replaced. For example, "A" becomes "0", "B" stays "B",
			// and "a" stays "a", because == is case sensitive.
			var partPosition = GetErpAttributeValue("07.06", request.Parts, "0");
			Map(partPosition == "A" ? "0" : partPosition, "ES02", ref result);

			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT.
		/// </summary>
		private static Dictionary<string, string> Parse_DESL(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT_EF.
		/// </summary>
		private static Dictionary<string, string> Parse_DESL_EF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT.
		/// </summary>
		private static Dictionary<string, string> Parse_DETR(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT_EF.
		/// </summary>
		private static Dictionary<string, string> Parse_DETR_EF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT.
		/// </summary>
		private static Dictionary<string, string> Parse_DETRS(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT_EF.
		/// </summary>
		private static Dictionary<string, string> Parse_DETRS_EF(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAWT: DE2 from 10.01 and no DE3.
		/// </summary>
		private static Dictionary<string, string> Parse_DETRS_K(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DETRS_EF, without DE2 or DE3.
		/// </summary>
		private static Dictionary<string, string> Parse_DETRS_R(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Same sequence as Parse_DEAT.
		/// </summary>
		private static Dictionary<string, string> Parse_DEVAT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			Map("07.06", request.Parts, "DE01", ref result, true);
			Map("09.01", request.Parts, "DE1.12", ref result, true);
			Map("09.02", request.Parts, "DE1.11", ref result, true);
			Map("10.01", request.Parts, "DE2", ref result, "0");
			Map("11.01", request.Parts, "DE3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "DE4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "DE5.1", ref result);
				Map(surfaceOptions.GlossLevel, "DE5", ref result);
			}

			return result;
		}

		/// <summary>
		/// Matches Parse_ESAT step for step, including ES01 built from 07.06 and 07.01.
		/// </summary>
		private static Dictionary<string, string> Parse_ESVAT(IParserInput request)
		{
			var result = new Dictionary<string, string>();

			// As in Parse_ESAH: a non-blank order number is appended after "-", and a blank one
			// leaves only the material number, or "" if it is null.
			var orderNumber = GetErpAttributeValue("07.01", request.Parts, false);
			var materialNumber = GetErpAttributeValue("07.06", request.Parts, true);
			if (!string.IsNullOrWhiteSpace(orderNumber))
			{
				Map(materialNumber + "-" + orderNumber, "ES01", ref result);
			}
			else
			{
				Map(materialNumber ?? "", "ES01", ref result);
			}
			Map("09.01", request.Parts, "ES1.12", ref result, true);
			Map("09.02", request.Parts, "ES1.11", ref result, true);
			Map("10.01", request.Parts, "ES2", ref result, "0");
			Map("11.01", request.Parts, "ES3", ref result, "0");

			var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
			Map(surfaceOptions.Surface, "ES4", ref result);

			if (surfaceOptions.Surface == "P1")
			{
				Map(surfaceOptions.RalCode, "ES5.1", ref result);
				Map(surfaceOptions.GlossLevel, "ES5", ref result);
			}

			return result;
		}
		#endregion
	}
}
