/*
 * Turns ERP attribute values of a request's parts, looked up by codes such as "01.01", into
 * dictionaries keyed by feature codes, with one static method per product family. Each method
 * builds a new dictionary and fills it in a fixed order. It either reads a value with
 * GetErpAttributeValue and passes it to Map, or lets a Map overload look the code up itself. Along
 * the way it trims leading 'e' or trailing '%', or splits on 'x' or ',', and adds constant
 * features. Parse_CZPFG extends the dictionary built by Parse_PocketFilterCommon. The MSA, XSA and
 * XKA entry points choose between an ESParser method and a DE method by market area. None of these
 * methods reads or writes fields.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric: ParserBase
    {

    /// <summary>
    /// Builds nothing of its own but FA0102: it takes the dictionary from Parse_PocketFilterCommon
    /// and adds to it, so FA0102 is written after all the common keys, including the constant
    /// FI0003.
    /// </summary>
    private static Dictionary<string, string> Parse_CZPFG(IParserInput request)
    {

      Dictionary<string, string> s = ParserGeneric.Parse_PocketFilterCommon(request);
      // Replace drops every 'e' in the 01.01 value, not just a leading one, so "ePM1" becomes
      // "PM1" but a lowercase e later in the value is lost as well.
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.01", request.Parts, false).Replace("e", ""), "FA0102", ref s);
      return s;

    }

    /// <summary>
    /// Supplies the shared mappings that Parse_CZPFG extends. Every value comes straight from
    /// GetErpAttributeValue and goes to Map, so the only clean-ups are the '%' removal and the "0"
    /// argument for 05.01.
    /// </summary>
    private static Dictionary<string, string> Parse_PocketFilterCommon(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      // Replace removes every '%' anywhere in the string, e.g. "95%" gives "95" and "9%5" gives
      // "95"; the TrimEnd used by other families only strips trailing signs.
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false).Replace("%", ""), "FI0106", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.03", request.Parts, false), "FA0103", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.04", request.Parts, false), "FI0105", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.01", request.Parts, false), "FI0101", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.02", request.Parts, false), "FI0102", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.03", request.Parts, false), "FI0108", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.04", request.Parts, false), "FI0107", ref s);
      // 05.01 is read with the "0" overload of GetErpAttributeValue, unlike the false flag on the
      // lookups above.
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("05.01", request.Parts, "0"), "FA0104", ref s);
      // FI0003 is set to the constant "1" whatever the parts contain.
      ParserGeneric.Map("1", "FI0003", ref s);
      return s;
    }

    /// <summary>
    /// Reads 01.01 once and reuses it twice: for FA0102 and, when it starts with "eP", for FA0155.
    /// The other attributes go through the Map overloads that look the code up themselves.
    /// </summary>
    private static Dictionary<string, string> Parse_CZMFI(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, true);
      // TrimStart('e') strips only leading e characters, so "ePM2.5" becomes "PM2.5". StartsWith
      // is case-sensitive, so a value such as "EPM1" or "ISO" passes through unchanged.
      ParserGeneric.Map(erpAttributeValue.StartsWith("eP") ? erpAttributeValue.TrimStart('e') : erpAttributeValue, "FA0102", ref s);
      ParserGeneric.Map("01.03", request.Parts, "FA0103", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "FA0189", ref s, "0");
      ParserGeneric.Map("02.01", request.Parts, "FI0101", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "FI0102", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "FI0105", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "FI0107", ref s, true);
      // FA0155 exists only in the "eP" case, and here Replace drops every 'e'. For "ePM10" both
      // FA0102 and FA0155 get "PM10", but a value with another e further on differs between the
      // two keys.
      if (erpAttributeValue.StartsWith("eP"))
        ParserGeneric.Map(erpAttributeValue.Replace("e", ""), "FA0155", ref s);
      // 01.02 is mapped only when non-empty. TrimEnd removes trailing percent signs only, so "65%"
      // gives "65" while "65 %" gives "65 ".
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false);
      if (!string.IsNullOrEmpty(erpAttributeValue1))
        ParserGeneric.Map(erpAttributeValue1.TrimEnd('%'), "FI0106", ref s);
      ParserGeneric.Map("03.01", request.Parts, "FA0119", ref s, "0");
      // 05.01 is fetched once here only to test for content and again inside Map, so an empty
      // value leaves FA0104 unset by this method.
      if (!string.IsNullOrEmpty(ParserGeneric.GetErpAttributeValue("05.01", request.Parts, false)))
        ParserGeneric.Map("05.01", request.Parts, "FA0104", ref s, true);
      ParserGeneric.Map("07.01", request.Parts, "FA0120", ref s, "0");
      return s;
    }

    private static Dictionary<string, string> Parse_DEMFE(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, true);
      // Any value starting with "eP" collapses to "PM" for A10056, so "ePM1" and "ePM10" both give
      // "PM". The detailed value goes to A10055 further down.
      ParserGeneric.Map(erpAttributeValue1.StartsWith("eP") ? "PM" : erpAttributeValue1, "A10056", ref s);
      ParserGeneric.Map("01.03", request.Parts, "DE04", ref s, true);
      string erpAttributeValue2 = ParserGeneric.GetErpAttributeValue("02.01", request.Parts, true);
      // Keeps the text before the first comma, e.g. "592,5" gives "592". The Contains test is
      // needed because IndexOf returns -1 when there is no comma, and Substring(0, -1) throws.
      if (erpAttributeValue2.Contains(","))
        erpAttributeValue2 = erpAttributeValue2.Substring(0, erpAttributeValue2.IndexOf(","));
      ParserGeneric.Map(erpAttributeValue2, "DE1.10", ref s);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.13", ref s, true);
      // The same "eP" test adds three entries together: A10055 with every 'e' removed ("ePM1"
      // gives "PM1"), plus the constants "90" for I10016 and "F9" for DE01.
      if (erpAttributeValue1.StartsWith("eP"))
      {
        ParserGeneric.Map(erpAttributeValue1.Replace("e", ""), "A10055", ref s);
        ParserGeneric.Map("90", "I10016", ref s);
        ParserGeneric.Map("F9", "DE01", ref s);
      }
      return s;
    }

    /// <summary>
    /// Handles 01.01 and 01.02 the same way as Parse_CZMFI, but maps FI0106 right after FA0102. It
    /// covers fewer attributes, sends 04.01 to FA0185, and maps 05.01 without first testing it for
    /// content.
    /// </summary>
    private static Dictionary<string, string> Parse_CZMFC(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, true);
      ParserGeneric.Map(erpAttributeValue.StartsWith("eP") ? erpAttributeValue.TrimStart('e') : erpAttributeValue, "FA0102", ref s);
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false);
      if (!string.IsNullOrEmpty(erpAttributeValue1))
        ParserGeneric.Map(erpAttributeValue1.TrimEnd('%'), "FI0106", ref s);
      ParserGeneric.Map("01.03", request.Parts, "FA0103", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "FI0101", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "FI0102", ref s, true);
      ParserGeneric.Map("04.01", request.Parts, "FA0185", ref s, true);
      ParserGeneric.Map("05.01", request.Parts, "FA0104", ref s, true);
      ParserGeneric.Map("07.01", request.Parts, "FA0120", ref s, "0");
      return s;
    }

    /// <summary>
    /// Picks FA0102 by an exact, case-sensitive match on the whole 01.01 value, not by the prefix
    /// test used in Parse_CZMFI.
    /// </summary>
    private static Dictionary<string, string> Parse_CZMFP(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, true);
      switch (erpAttributeValue)
      {
        // Only "ePM1" also maps 01.02, with trailing '%' trimmed ("50%" gives "50"), and only when
        // that value is non-empty. "ePM10" never sets FI0106 here.
        case "ePM1":
          ParserGeneric.Map("PM1", "FA0102", ref s);
          string erpAttributeValue3 = ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false);
          if (!string.IsNullOrEmpty(erpAttributeValue3))
          {
            ParserGeneric.Map(erpAttributeValue3.TrimEnd('%'), "FI0106", ref s);
            break;
          }
          break;
        case "ePM10":
          ParserGeneric.Map("PM10", "FA0102", ref s);
          break;
        // Any other value, including an "eP" value such as "ePM2.5", is written to FA0102
        // unchanged, leading e included.
        default:
          ParserGeneric.Map(erpAttributeValue, "FA0102", ref s);
          break;
      }
      // Everything after the switch runs whichever 01.01 branch was taken.
      ParserGeneric.Map("01.03", request.Parts, "FA0103", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "FA0230", ref s, "0");
      ParserGeneric.Map("02.01", request.Parts, "FI0101", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "FI0102", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "FI0105", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "FI0113", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "FA0119", ref s, "0");
      ParserGeneric.Map("05.01", request.Parts, "FA0104", ref s, true);
      ParserGeneric.Map("06.01", request.Parts, "FA0133", ref s, "0");
      ParserGeneric.Map("07.01", request.Parts, "FA0120", ref s, "0");
      return s;
    }

    /// <summary>
    /// Maps four attributes only. 01.03 and 02.01 pass the string arguments "AL" and "175" to Map
    /// where the other two pass true.
    /// </summary>
    private static Dictionary<string, string> Parse_CZMFCA(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "FA0102", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "FA0103", ref s, "AL");
      ParserGeneric.Map("02.01", request.Parts, "FI0116", ref s, "175");
      ParserGeneric.Map("02.02", request.Parts, "FI0102", ref s, true);
      return s;
    }

    /// <summary>
    /// Starts with the same 01.01 switch and attribute list as Parse_CZMFP, then adds 05.02, 05.03
    /// and the 08.x attributes plus two constant features.
    /// </summary>
    private static Dictionary<string, string> Parse_CZMFPCR(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, true);
      // "ePM1" maps "PM1" plus the trimmed 01.02 value when present, "ePM10" maps "PM10", and
      // anything else is copied to FA0102 as is.
      switch (erpAttributeValue)
      {
        case "ePM1":
          ParserGeneric.Map("PM1", "FA0102", ref s);
          string erpAttributeValue3 = ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false);
          if (!string.IsNullOrEmpty(erpAttributeValue3))
          {
            ParserGeneric.Map(erpAttributeValue3.TrimEnd('%'), "FI0106", ref s);
            break;
          }
          break;
        case "ePM10":
          ParserGeneric.Map("PM10", "FA0102", ref s);
          break;
        default:
          ParserGeneric.Map(erpAttributeValue, "FA0102", ref s);
          break;
      }
      ParserGeneric.Map("01.03", request.Parts, "FA0103", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "FA0230", ref s, "0");
      ParserGeneric.Map("02.01", request.Parts, "FI0101", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "FI0102", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "FI0105", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "FI0113", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "FA0119", ref s, "0");
      // Unlike Parse_CZMFP, 05.01 is mapped here with the "0" argument instead of true.
      ParserGeneric.Map("05.01", request.Parts, "FA0104", ref s, "0");
      // The same pattern covers 05.02, 05.03, 08.01 and 08.02. A null, empty or whitespace-only
      // value maps the literal "0" directly; any other value is looked up again by Map. So "  " in
      // 05.02 gives FA0231 = "0".
      if (string.IsNullOrWhiteSpace(ParserGeneric.GetErpAttributeValue("05.02", request.Parts, false)))
        ParserGeneric.Map("0", "FA0231", ref s);
      else
        ParserGeneric.Map("05.02", request.Parts, "FA0231", ref s, "0");
      if (string.IsNullOrWhiteSpace(ParserGeneric.GetErpAttributeValue("05.03", request.Parts, false)))
        ParserGeneric.Map("0", "FA0232", ref s);
      else
        ParserGeneric.Map("05.03", request.Parts, "FA0232", ref s, "0");
      ParserGeneric.Map("07.01", request.Parts, "FA0120", ref s, "0");
      if (string.IsNullOrWhiteSpace(ParserGeneric.GetErpAttributeValue("08.01", request.Parts, false)))
        ParserGeneric.Map("0", "FA0233", ref s);
      else
        ParserGeneric.Map("08.01", request.Parts, "FA0233", ref s, "0");
      if (string.IsNullOrWhiteSpace(ParserGeneric.GetErpAttributeValue("08.02", request.Parts, false)))
        ParserGeneric.Map("0", "FI0139", ref s);
      else
        ParserGeneric.Map("08.02", request.Parts, "FI0139", ref s, "0");
      // 08.03 has no whitespace test and goes straight to Map with "0".
      ParserGeneric.Map("08.03", request.Parts, "FI0140", ref s, "0");
      // Two constants are added whatever the input: FI0127 = "1" and FF0101 = "3".
      ParserGeneric.Map("1", "FI0127", ref s);
      ParserGeneric.Map("3", "FF0101", ref s);
      return s;
    }

    /// <summary>
    /// Passes a string argument to Map ("E11", "0", "PD", "WS") for every attribute outside the
    /// 02.x group. 02.01, 02.02 and 02.04 pass true, and 02.03 is not read.
    /// </summary>
    private static Dictionary<string, string> Parse_DEFHD(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE01", ref s, "E11");
      ParserGeneric.Map("01.03", request.Parts, "DE08", ref s, "0");
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "DE1.15", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "DE2", ref s, "PD");
      ParserGeneric.Map("05.01", request.Parts, "DE6.3", ref s, "WS");
      ParserGeneric.Map("07.01", request.Parts, "DE6.9", ref s, "0");
      return s;
    }

    /// <summary>
    /// Parse_DEMP and Parse_DEMF have identical bodies, so a change meant for both families has to
    /// be made in both methods.
    /// </summary>
    private static Dictionary<string, string> Parse_DEMP(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEMF(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      return s;
    }

    /// <summary>
    /// Maps 01.01 to 01.03 like Parse_DESCF. Here 02.01 and 02.02 go to DE15 and DE16 instead of
    /// DE1.10 and DE1.11, and 03.01 is not mapped.
    /// </summary>
    private static Dictionary<string, string> Parse_DESIF(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE08", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE15", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE16", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DESCF(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE08", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "DE6.3", ref s, "0");
      return s;
    }

    /// <summary>
    /// 01.04 goes to FA0126 with true, whereas Parse_DETFC and Parse_DETFEA pass "0" for the same
    /// pair.
    /// </summary>
    private static Dictionary<string, string> Parse_DETFP(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "FA0121", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "FA0123", ref s, true);
      ParserGeneric.Map("01.07", request.Parts, "FA0124", ref s, "0");
      ParserGeneric.Map("01.04", request.Parts, "FA0126", ref s, true);
      // Keeps only the part before the first 'x' for FI0114, e.g. "592x490" gives "592", so the
      // second dimension is not mapped here. A null or empty value reaches Map untouched.
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("02.01", request.Parts, false);
      if (!string.IsNullOrEmpty(erpAttributeValue))
        erpAttributeValue = erpAttributeValue.Split('x')[0];
      ParserGeneric.Map(erpAttributeValue, "FI0114", ref s);
      ParserGeneric.Map("02.02", request.Parts, "FI0116", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "FI0117", ref s, true);
      ParserGeneric.Map("05.01", request.Parts, "FA0127", ref s, true);
      return s;
    }

    /// <summary>
    /// Maps a single attribute: 02.02 to DE1.10. 02.01 is not read.
    /// </summary>
    private static Dictionary<string, string> Parse_DETFM(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("02.02", request.Parts, "DE1.10", ref s, true);
      return s;
    }

    /// <summary>
    /// 02.01 goes to DE1.12 here rather than DE1.10, and 01.04 goes to DE09 with the "0" argument.
    /// </summary>
    private static Dictionary<string, string> Parse_DETFW(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE09", ref s, "0");
      ParserGeneric.Map("02.01", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.13", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DETFC(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, false);
      string erpAttributeValue2 = ParserGeneric.GetErpAttributeValue("01.02", request.Parts, false);
      // FA0121 is the plain concatenation of 01.01 and 01.02, e.g. "F7" and "A" give "F7A". C#
      // string concatenation treats a null operand as empty.
      ParserGeneric.Map(erpAttributeValue1 + erpAttributeValue2, "FA0121", ref s);
      ParserGeneric.Map("01.06", request.Parts, "FA0122", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "FA0123", ref s, "SPC");
      ParserGeneric.Map("01.07", request.Parts, "FA0124", ref s, "0");
      ParserGeneric.Map("01.08", request.Parts, "FA0125", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "FA0126", ref s, "0");
      // Split always returns at least one element, so strArray[0] always exists. "592x490x48"
      // gives FI0114 "592" and FI0115 "490" with the third part ignored; a value without 'x' sets
      // FI0114 only.
      string[] strArray = ParserGeneric.GetErpAttributeValue("02.01", request.Parts, true).Split('x');
      ParserGeneric.Map(strArray[0], "FI0114", ref s);
      if (strArray.Length > 1)
        ParserGeneric.Map(strArray[1], "FI0115", ref s);
      ParserGeneric.Map("02.02", request.Parts, "FI0116", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "FI0117", ref s, "15");
      ParserGeneric.Map("05.01", request.Parts, "FA0127", ref s, true);
      return s;
    }

    /// <summary>
    /// Handles 01.x like Parse_DETFC, except FA0121 comes straight from 01.01. 02.01 and 02.02 are
    /// split on 'x', and the split of 02.02 decides which key it lands in.
    /// </summary>
    private static Dictionary<string, string> Parse_DETFEA(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "FA0121", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "FA0123", ref s, true);
      ParserGeneric.Map("01.07", request.Parts, "FA0124", ref s, "0");
      ParserGeneric.Map("01.08", request.Parts, "FA0125", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "FA0126", ref s, "0");
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("02.01", request.Parts, true);
      // When 02.01 contains 'x', Split returns at least two pieces, so index 1 exists. "592x490"
      // gives FI0114 "592" and FI0115 "490", while "592x" gives an empty FI0115.
      if (erpAttributeValue1.Contains("x"))
      {
        string[] strArray = erpAttributeValue1.Split('x');
        ParserGeneric.Map(strArray[0], "FI0114", ref s);
        ParserGeneric.Map(strArray[1], "FI0115", ref s);
      }
      else
        ParserGeneric.Map(erpAttributeValue1, "FI0114", ref s);
      string erpAttributeValue2 = ParserGeneric.GetErpAttributeValue("02.02", request.Parts, true);
      // Without 'x', the whole 02.02 value goes to FI0116. With 'x', only the first piece goes to
      // FI0121 and FI0116 is not set, e.g. "20x25" gives FI0121 = "20".
      string[] strArray1 = erpAttributeValue2.Split('x');
      if (strArray1.Length < 2)
        ParserGeneric.Map(erpAttributeValue2, "FI0116", ref s);
      else
        ParserGeneric.Map(strArray1[0], "FI0121", ref s);
      ParserGeneric.Map("02.04", request.Parts, "FI0117", ref s, "15");
      return s;
    }

    /// <summary>
    /// 03.01 goes to DE2.1 here, as in Parse_DEUCA.
    /// </summary>
    private static Dictionary<string, string> Parse_DEDCA(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "DE2.1", ref s, true);
      return s;
    }

    /// <summary>
    /// Extends Parse_DEKSFS: the same 01.x, 02.01 to 02.03 and 04.01 mappings, plus 02.04 to DE3
    /// and the 05.01/06.01 pair. Parse_DEKSF also leaves out 01.01 and 04.01.
    /// </summary>
    private static Dictionary<string, string> Parse_DEKSFSSP(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE03", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE07", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.13", ref s, true);
      ParserGeneric.Map("02.04", request.Parts, "DE3", ref s, true);
      ParserGeneric.Map("04.01", request.Parts, "DE3.2", ref s, "0");
      ParserGeneric.Map("05.01", request.Parts, "DE6.1", ref s, true);
      ParserGeneric.Map("06.01", request.Parts, "DE6.0", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEKSFS(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE03", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE07", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.13", ref s, true);
      ParserGeneric.Map("04.01", request.Parts, "DE3.2", ref s, "0");
      return s;
    }

    private static Dictionary<string, string> Parse_DEKSF(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.03", request.Parts, "DE07", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.13", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEUCA(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.01", request.Parts, "DE04", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE06", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("03.01", request.Parts, "DE2.1", ref s, true);
      return s;
    }

    /// <summary>
    /// 01.01 and 05.01 fall back to "0" when null or empty, so Map receives a non-empty string for
    /// FA0102 and FA0104. 01.03, 02.02 and 02.03 are passed raw, and only 02.01 uses the lookup
    /// overload of Map.
    /// </summary>
    private static Dictionary<string, string> Parse_CZACFI(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      string erpAttributeValue1 = ParserGeneric.GetErpAttributeValue("01.01", request.Parts, false);
      ParserGeneric.Map(string.IsNullOrEmpty(erpAttributeValue1) ? "0" : erpAttributeValue1, "FA0102", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.03", request.Parts, false), "FA0103", ref s);
      ParserGeneric.Map("02.01", request.Parts, "FI0101", ref s, true);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.02", request.Parts, false), "FI0102", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.03", request.Parts, false), "FI0105", ref s);
      string erpAttributeValue2 = ParserGeneric.GetErpAttributeValue("05.01", request.Parts, false);
      ParserGeneric.Map(string.IsNullOrEmpty(erpAttributeValue2) ? "0" : erpAttributeValue2, "FA0104", ref s);
      return s;
    }

    /// <summary>
    /// Passes all three values to Map raw, with no fallback. Note that 02.01 goes to DE1.15 and
    /// 02.02 to DE1.13 here.
    /// </summary>
    private static Dictionary<string, string> Parse_DEACFC(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("01.03", request.Parts, false), "DE04", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.01", request.Parts, false), "DE1.15", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.02", request.Parts, false), "DE1.13", ref s);
      return s;
    }

    private static Dictionary<string, string> Parse_DEACF(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.01", request.Parts, false), "DE1.10", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.02", request.Parts, false), "DE1.11", ref s);
      ParserGeneric.Map(ParserGeneric.GetErpAttributeValue("02.03", request.Parts, false), "DE1.13", ref s);
      // Only an exact empty string is replaced by "0"; a null result reaches Map as null, unlike
      // the IsNullOrEmpty checks in Parse_CZACFI.
      string erpAttributeValue = ParserGeneric.GetErpAttributeValue("05.01", request.Parts, false);
      ParserGeneric.Map(erpAttributeValue == "" ? "0" : erpAttributeValue, "DE6.3", ref s);
      return s;
    }

    /// <summary>
    /// Chooses the parser by market area. ToUpper makes the comparison case-insensitive, so "Spain"
    /// or "spain" route to a newly created ESParser. Every other value, empty included, goes to the
    /// DE method.
    /// </summary>
    private static Dictionary<string, string> Parse_MSA100(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESMSA100(request);
      return ParserGeneric.Parse_DEMSA100(request);
    }

    private static Dictionary<string, string> Parse_MSA200(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESMSA200(request);
      return ParserGeneric.Parse_DEMSA200(request);
    }

    /// <summary>
    /// The XSA and XKA entry points below use the same market-area test as Parse_MSA100; only the
    /// target methods differ.
    /// </summary>
    private static Dictionary<string, string> Parse_XSA100(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESXSA100(request);
      return ParserGeneric.Parse_DEXSA100(request);
    }

    private static Dictionary<string, string> Parse_XSA200(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESXSA200(request);
      return ParserGeneric.Parse_DEXSA200(request);
    }

    private static Dictionary<string, string> Parse_XSA300(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESXSA300(request);
      return ParserGeneric.Parse_DEXSA300(request);
    }

    private static Dictionary<string, string> Parse_XKA200(IParserInput request)
    {
      if (request.MarketArea.ToUpper() == "SPAIN")
        return new ESParser().Parse_ESXKA200(request);
      return ParserGeneric.Parse_DEXKA200(request);
    }

    /// <summary>
    /// Parse_DEMSA100, Parse_DEMSA200 and Parse_DEMSA230 share an identical body with the four
    /// DEXSA methods. Each maps in the order 01.05, 02.01, 01.03, 01.02, 02.02, 02.03, 01.04, and
    /// an edit to one family does not reach the others.
    /// </summary>
    private static Dictionary<string, string> Parse_DEMSA100(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEMSA200(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEMSA230(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEXSA100(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEXSA200(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEXSA230(IParserInput request)
    {
      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    private static Dictionary<string, string> Parse_DEXSA300(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.05", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.01", request.Parts, "DE1.10", ref s, true);
      ParserGeneric.Map("01.03", request.Parts, "DE10", ref s, true);
      ParserGeneric.Map("01.02", request.Parts, "DE11", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      ParserGeneric.Map("01.04", request.Parts, "DE2", ref s, true);
      return s;
    }

    /// <summary>
    /// Reads 01.07 for DE02 where the MSA and XSA families read 01.05, and has no 02.01 mapping, so
    /// DE1.10 is not set by this method.
    /// </summary>
    private static Dictionary<string, string> Parse_DERKA200(IParserInput request)
    {

      Dictionary<string, string> s = new Dictionary<string, string>();
      ParserGeneric.Map("01.07", request.Parts, "DE02", ref s, true);
      ParserGeneric.Map("02.02", request.Parts, "DE1.11", ref s, true);
      ParserGeneric.Map("02.03", request.Parts, "DE1.12", ref s, true);
      return s;
    }
    }
}
