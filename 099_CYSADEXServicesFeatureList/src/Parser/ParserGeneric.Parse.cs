/*
 * Routes one parse request to the parser for its series, which turns the request into a
 * string-to-string dictionary, and then tags that dictionary based on the generated article code.
 * Parse normalises the series name and switches on it. For many series it then chooses again,
 * either by MarketArea (Spanish variants often go to a new ESParser) or by attribute codes in
 * request.Parts such as 01.01, 01.03 or 07.01. Any exception raised during dispatch, including an
 * unsupported series, is rethrown as a general Exception that wraps the cause. After dispatch, the
 * prefix of the article produced by GenerateArticle decides whether the "reft" entry is set.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
	public partial class ParserGeneric : ParserBase
	{
		#region Public Static Methods

		/// <summary>
		/// Builds the feature dictionary for one request. The outcome depends only on the
		/// normalised series, MarketArea, the Parts entries consulted by the chosen branch and the
		/// generated article. Nothing is stored between calls, and each Spanish branch that uses
		/// ESParser creates its own instance.
		/// </summary>
		public static Dictionary<string, string> Parse(IParserInput request)
		{
			// Starts as an empty dictionary rather than null. Branches that call no parser, such
			// as MD-2014 or an inner switch with no matching code, still return a usable empty
			// dictionary to which "reft" can be added.
			var result = new Dictionary<string, string>();
			// Trimming and invariant upper-casing make matching ignore surrounding whitespace and
			// letter case, so " fam-2014 " becomes "FAM-2014". Every case label below is written
			// in upper case to match this form. This line runs before the try, so a null Serie
			// throws a NullReferenceException straight to the caller without being wrapped.
			var serie = request.Serie.Trim().ToUpperInvariant();

			// Anything thrown by the dispatch or by a series parser is caught below and rethrown
			// with the series name. The original exception type is then only reachable as
			// InnerException.
			try
			{
				// Labels match the whole normalised string exactly. Most map one-to-one to a
				// parser. Some share one parser: FBK/FBA, QLV and QLV-360, the X-GRILLE pair, the
				// QL-W group, the BSDG and DG groups, and the TRANSFER and AIRTRAN variants.
				// Others choose again by MarketArea or by Parts codes.
				switch (serie)
				{
					case "FAM-2014":
						result = Parse_DEFAM(request);
						break;

					case "SWI-2014":
						result = Parse_DESWI(request);
						break;

					case "VSR-2014":
						result = Parse_NOVSR(request);
						break;

					case "CHM-2014":
						result = Parse_DECHM(request);
						break;

					case "JZ-RS-2014":
						result = Parse_DEJZ_RS(request);
						break;

					case "PEGASUS-2014":
						result = Parse_Pegasus(request);
						break;

					case "LKK-2014":
						result = Parse_LKK(request);
						break;

					case "LKR-2014":
						result = Parse_LKR(request);
						break;

					case "LEO-2014":
						result = Parse_LEO(request);
						break;

					case "LEV-2014":
						result = Parse_LEV(request);
						break;

					case "PCD-2014":
						result = Parse_PCD(request);
						break;

					case "ADD-2014":
						result = Parse_DEADD(request);
						break;

					case "AIRNAMIC-2014":
						result = Parse_DEAIRNAMIC(request);
						break;

					case "ARK-2014":
						result = Parse_DEARK(request);
						break;

					case "ARK2-2014":
						result = Parse_DEARK2(request);
						break;

					case "DCS-2014":
						result = Parse_DEDCS(request);
						break;

					case "DR30-2014":
						result = Parse_CHDR(request);
						break;

					// CAH-2014 goes to Parse_CZCAH_Old, while CA-2014_CZ just below goes to
					// Parse_CZCAH.
					case "CAH-2014":
						result = Parse_CZCAH_Old(request);
						break;

					// The _CZ suffix makes this a different label from CA-2014 further down, which
					// goes to Parse_DECA, because the match is on the whole string.
					case "CA-2014_CZ":
						result = Parse_CZCAH(request);
						break;

					case "CK-2014_CZ":
						result = Parse_CZCK(request);
						break;

					case "CFE-2014":
						result = Parse_DECFE(request);
						break;

					case "CFS-2014":
						result = Parse_DECFS(request);
						break;

					case "WD-2014":
						result = Parse_CHWD(request);
						break;

					case "RA-2014":
						result = Parse_CHRA(request);
						break;

					case "DD-2014":
						result = Parse_CHDD(request);
						break;

					// Both series share one parser, so any difference between FBK and FBA has to
					// be handled inside Parse_DEFBA_FBK.
					case "FBK-2014":
					case "FBA-2014":
						result = Parse_DEFBA_FBK(request);
						break;

					case "FD-2014":
						// MarketArea is upper-cased before the comparison, so "Spain" and "SPAIN"
						// both select the Spanish parser. Any other value, including an empty
						// string, goes to the DE-prefixed parser of this class. A null MarketArea
						// throws here, inside the try, and so surfaces as the wrapped Exception.
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							// The Spanish parser for this series is a method of ESParser. A new
							// instance is created just for this call and then discarded.
							result = new ESParser().Parse_ESFD(request);
						}
						else
						{
							result = Parse_DEFD(request);
						}
						break;

					case "FDE-2014":
						result = Parse_DEFDE(request);
						break;

					case "RFD-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESRFD(request);
						}
						else
						{
							result = Parse_DERFD(request);
						}
						break;

					case "TDF-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTDF(request);
						}
						else
						{
							result = Parse_DETDF(request);
						}
						break;

					case "TDV-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTDV(request);
						}
						else
						{
							result = Parse_DETDV(request);
						}
						break;

					case "TID-2014":
						result = Parse_DETID(request);
						break;

					case "TVM-VARI-2014":
						result = Parse_DETVM(request);
						break;

					case "VD-2014":
						result = Parse_DEVD(request);
						break;

					case "VDL-2014":
						result = Parse_DEVDL(request);
						break;

					case "VDW-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESVDW(request);
						}
						else
						{
							result = Parse_DEVDW(request);
						}
						break;

					case "XARTO-2014":
						result = Parse_DEXARTO(request);
						break;

					case "ADLR-2014":
						// For ADLR the Spanish parser is Parse_ESADLR on this class, not on
						// ESParser. It serves the Spanish market and also, in other markets, the
						// 01.03 codes tested below.
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = Parse_ESADLR(request);
						}
						else
						{
							// The match is exact and case-sensitive. A 01.03 value of "AR" selects
							// Parse_ESADLR, while "ar" or "AG" falls through to Parse_DEADLR.
							if (new[] { "A", "C", "AR" }.Contains(request.Parts["01.03"]))
							{
								result = Parse_ESADLR(request);
							}
							else
							{
								result = Parse_DEADLR(request);
							}
						}
						break;

					case "ADLQ-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESADLQ(request);
						}
						else
						{
							// Same rule as ADLR, with "AG" added to the list. For ADLQ, a 01.03
							// value of "AG" also routes to the Spanish parser, which here lives on
							// an ESParser instance.
							if (new[] { "A", "C", "AR", "AG" }.Contains(request.Parts["01.03"]))
							{
								result = new ESParser().Parse_ESADLQ(request);
							}
							else
							{
								result = Parse_DEADLQ(request);
							}
						}

						break;

					case "DLQ-2014":
						result = Parse_DEDLQ(request);
						break;

					case "DLQ-AK-2014":
						result = Parse_DEDLQ_1_4_AK(request);
						break;

					case "DLQL-2014":
						result = Parse_DEDLQL(request);
						break;

					case "DLQL-AB-2014":
						result = Parse_DEDLQL_AB(request);
						break;

					case "VDR-2014":
						result = Parse_DEVDR(request);
						break;

					// VSD15 has no market check and always uses Parse_ESVSD15 of this class.
					case "VSD15-2014":
						result = Parse_ESVSD15(request);
						break;

					case "VSD35-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESVSD35(request);
						}
						else
						{
							result = Parse_DEVSD35(request);
						}
						break;

					case "VSD50-2014":
						result = Parse_DEVSD50(request);
						break;

					// VSD50_ES-2014 always goes to ESParser whatever the MarketArea, whereas
					// VSD50-2014 above only ever calls Parse_DEVSD50.
					case "VSD50_ES-2014":
						result = new ESParser().Parse_ESVSD50(request);
						break;

					case "PL18-2014":
						result = Parse_DEPL18(request);
						break;

					case "PL18-CS-2014":
						result = Parse_DEPL18_CS(request);
						break;

					case "PL35-2014":
						result = Parse_DEPL35(request);
						break;

					case "PL50-2014":
						result = Parse_DEPL50(request);
						break;

					case "PL50-CS-2014":
						result = Parse_DEPL50CS(request);
						break;

					case "PL35-CS-2014":
						result = Parse_DEPL35_CS(request);
						break;

					case "AF-2014":
						result = Parse_ESAF(request);
						break;

					case "AH-2014":
						result = Parse_ESAH(request);
						break;

					case "ASL-2014":
						result = Parse_ESASL(request);
						break;

					case "AT-2014":
						result = Parse_ESAT(request);
						break;

					case "AWT-2014":
						result = Parse_ESAWT(request);
						break;

					case "AGS-2014":
						result = Parse_ESAGS(request);
						break;

					case "SL-2014":
						// The EF variant is chosen only when 07.01 is exactly "EF", matched
						// case-sensitively. Every other value uses the plain parser. TR-2014 and
						// TRS-2014 below follow the same rule.
						if (request.Parts["07.01"] == "EF")
						{
							result = Parse_DESL_EF(request);
						}
						else
						{
							result = Parse_DESL(request);
						}
						break;

					case "TR-2014":
						if (request.Parts["07.01"] == "EF")
						{
							result = Parse_DETR_EF(request);
						}
						else
						{
							result = Parse_DETR(request);
						}
						break;

					case "TRS-2014":
						if (request.Parts["07.01"] == "EF")
						{
							result = Parse_DETRS_EF(request);
						}
						else
						{
							result = Parse_DETRS(request);
						}
						break;

					case "TRS-K-2014":
						result = Parse_DETRS_K(request);
						break;

					case "TRS-R-2014":
						result = Parse_DETRS_R(request);
						break;

					case "VAT-2014":
						result = Parse_ESVAT(request);
						break;

					case "X-GRILLE-BASIC-2014":
					case "X-GRILLE-COVER-2014":
						result = Parse_DEX_GRILLE(request);
						break;

					case "X-GRILLE-MODUL-2014":
						result = Parse_ESXGM(request);
						break;

					case "DUK-2014":
						result = Parse_DEDUK(request);
						break;

					case "TJN-2014":
						result = Parse_DETJN(request);
						break;

					case "QLE-2014":
						result = Parse_DEQLE(request);
						break;

					case "QLF-2014":
						result = Parse_DEQLF(request);
						break;

					case "QLV-2014":
					case "QLV-360-2014":
						result = Parse_DEQLV(request);
						break;

					case "QSH-2014":
						result = Parse_DEQSH(request);
						break;

					case "ISH-2014":
						result = Parse_DEISH(request);
						break;

					case "LVS-2014":
						// The null-conditional operator differs from the other market checks. A
						// null MarketArea gives null, which is not equal to "SPAIN", so the
						// request goes to Parse_DELVS instead of throwing.
						if (request.MarketArea?.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_LVS(request);
						}
						else
						{
							result = Parse_DELVS(request);
						}
						break;

					case "Z-LVS-2014":
						result = Parse_DEZ_LVS(request);
						break;

					case "DID312-2014":
						result = Parse_DEDID312(request);
						break;

					case "DID632-2014":
						result = Parse_DEDID632(request);
						break;

					case "DID642":
						result = Parse_DEDID642(request);
						break;

					case "DID604-2014":
						result = Parse_DEDID604(request);
						break;

					case "DID614-2014":
						result = Parse_DEDID614(request);
						break;

					case "DID-R-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESDID_R(request);
						}
						else
						{
							result = Parse_DEDID_R(request);
						}
						break;

					case "DID-E2-2014":
						result = Parse_DEDID_E2(request);
						break;

					case "DID-F-2014":
						result = Parse_DEDID_F(request);
						break;

					case "IDH-2014":
						result = Parse_DEIDH(request);
						break;

					case "QLI-2014":
						result = Parse_DEQLI(request);
						break;

					case "BID-2014":
						result = Parse_DEBID(request);
						break;

					case "PFC-2014":
						result = Parse_CZPFC(request);
						break;

					case "PFS-2014":
						result = Parse_CZPFS(request);
						break;

					case "PFN-2014":
						result = Parse_CZPFN(request);
						break;

					case "PFG-2014":
						result = Parse_CZPFG(request);
						break;

					case "MFI-2014":
						result = Parse_CZMFI(request);
						break;

					case "MFE-2014":
						result = Parse_DEMFE(request);
						break;

					case "MFC-2014":
						result = Parse_CZMFC(request);
						break;

					case "MFP-2014":
						result = Parse_CZMFP(request);
						break;

					case "MFCA-2014":
						result = Parse_CZMFCA(request);
						break;

					case "MFPCR-2014":
						result = Parse_CZMFPCR(request);
						break;

					case "FHD-2014":
						result = Parse_DEFHD(request);
						break;

					case "SCF-2014":
						result = Parse_DESCF(request);
						break;

					case "SIF-2014":
						result = Parse_DESIF(request);
						break;

					case "SCHOOLAIR-D-2014":
						result = Parse_DESAD(request);
						break;

					case "SCHOOLAIR-B-2014":
						result = Parse_DESAB(request);
						break;

					case "SCHOOLAIR-V-2014":
						result = Parse_DESAV(request);
						break;

					case "FSL-B-ZAB/SEK-2014":
						result = Parse_FSL_B_ZAB_SEK(request);
						break;

					case "FSL-U-ZAS-2014":
						result = Parse_FSL_U_ZAS(request);
						break;

					case "FSL-V-ZAB/SEK-2014":
						result = Parse_FSL_V_ZAB_SEK(request);
						break;

					case "JZ-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESJZ(request);
						}
						else
						{
							// Outside Spain, 01.01 chooses the family and 01.02 chooses the A2
							// variant. For example, 01.01 "P" with 01.02 "A2" gives
							// Parse_DEJZ_P_A2, and "P" with any other 01.02 gives Parse_DEJZ_P.
							// The two ifs test different values, so at most one assigns result.
							// Any 01.01 other than "S" or "P" leaves the empty dictionary, with no
							// error.
							if (request.Parts["01.01"] == "S")
							{
								result = (request.Parts["01.02"] == "A2") ? Parse_DEJZ_S_A2(request) : Parse_DEJZ_S(request);
							}

							if (request.Parts["01.01"] == "P")
							{
								result = (request.Parts["01.02"] == "A2") ? Parse_DEJZ_P_A2(request) : Parse_DEJZ_P(request);
							}
						}

						break;

					case "JZ-AL-2014":
						result = Parse_DEJZ_AL(request);
						break;

					case "JZ-HL-2014":
						result = Parse_DEJZ_HL(request);
						break;

					case "JZ-LL-2014":
						// Uses the same A2 split on 01.02 as JZ-2014, but with no 01.01 check and
						// no market check.
						result = request.Parts["01.02"] == "A2" ? Parse_DEJZ_LL_A2(request) : Parse_DEJZ_LL(request);
						break;

					case "JZ-LL-AL-2014":
						result = Parse_DEJZ_LL_AL(request);
						break;

					case "JZ-HL-AL-2014":
						result = Parse_DEJZ_HL_AL(request);
						break;

					case "MF-2014":
						result = Parse_DEMF(request);
						break;

					case "MP-2014":
						result = Parse_DEMP(request);
						break;

					case "UCA-2014":
						result = Parse_DEUCA(request);
						break;

					case "KSF-2014":
						result = Parse_DEKSF(request);
						break;

					case "KSFS-2014":
						result = Parse_DEKSFS(request);
						break;

					case "KSFSSP-2014":
						result = Parse_DEKSFSSP(request);
						break;

					case "DCA-2014":
						result = Parse_DEDCA(request);
						break;

					case "TFC-2014":
						result = Parse_DETFC(request);
						break;

					case "TFW-2014":
						result = Parse_DETFW(request);
						break;

					case "TFM-2014":
						result = Parse_DETFM(request);
						break;

					case "TFP-2014":
						result = Parse_DETFP(request);
						break;

					case "ACFI-2014":
						result = Parse_CZACFI(request);
						break;

					case "ACFC-2014":
						result = Parse_DEACFC(request);
						break;

					case "ACF-2014":
						result = Parse_DEACF(request);
						break;

					case "MSA-2014":
						// Dispatches on 01.01. The inner switch has no default, so a value other
						// than "100", "200" or "230" leaves result empty and returns it without an
						// exception. The break inside the inner switch only leaves that switch;
						// the outer break below ends the series case. XSA, MKA and XKA follow the
						// same pattern, with "300" added for XSA and XKA.
						switch (request.Parts["01.01"])
						{
							case "100":
								result = Parse_MSA100(request);
								break;

							case "200":
								result = Parse_MSA200(request);
								break;

							case "230":
								result = Parse_DEMSA230(request);
								break;
						}

						break;

					case "XSA-2014":
						switch (request.Parts["01.01"])
						{
							case "100":
								result = Parse_XSA100(request);
								break;

							case "200":
								result = Parse_XSA200(request);
								break;

							case "230":
								result = Parse_DEXSA230(request);
								break;

							case "300":
								result = Parse_XSA300(request);
								break;
						}

						break;

					case "MKA-2014":
						switch (request.Parts["01.01"])
						{
							case "100":
								result = Parse_DEMKA100(request);
								break;

							case "200":
								result = Parse_DEMKA200(request);
								break;

							case "230":
								result = Parse_DEMKA230(request);
								break;
						}

						break;

					case "XKA-2014":
						switch (request.Parts["01.01"])
						{
							case "100":
								result = Parse_DEXKA100(request);
								break;

							case "200":
								result = Parse_XKA200(request);
								break;

							case "230":
								result = Parse_DEXKA230(request);
								break;

							case "300":
								result = Parse_DEXKA300(request);
								break;
						}

						break;

					case "RKA-2014":
						// RKA-2014 has no 01.01 dispatch and always uses Parse_DERKA200.
						result = Parse_DERKA200(request);
						break;

					case "CF-2014":
						result = Parse_DECF(request);
						break;

					case "CS-2014":
						result = Parse_DECS(request);
						break;

					case "CA-2014":
						result = Parse_DECA(request);
						break;

					case "CB-2014":
						result = Parse_DECB(request);
						break;

					case "CAK-2014":
						result = Parse_DECAK(request);
						break;

					case "TS-2014":
						result = Parse_DETS(request);
						break;

					case "TX-2014":
						result = Parse_DETX(request);
						break;

					case "FK-EU-2014":
						result = Parse_DEFK_EU(request);
						break;

					case "FK2-EU-2014":
						result = Parse_DEFK2_EU(request);
						break;

					case "FK2-EU-TRANSFER-2014":
						// The transfer series reuses the FK2-EU parser unchanged.
						// FK-EU-TRANSFER-2014 below does the same with Parse_DEFK_EU.
						result = Parse_DEFK2_EU(request);
						break;

					case "FK2-DV-2014":
						result = Parse_DEFK2_DV(request);
						break;

					case "FV-EU-2014":
						result = Parse_DEFV_EU(request);
						break;

					case "ZL-2014":
						result = Parse_DEZL(request);
						break;

					case "ZLW-2014":
						result = Parse_CZZLW(request);
						break;

					case "FKA2-EU-2014":
						result = Parse_DEFKA2_EU(request);
						break;

					case "FK-EU-TRANSFER-2014":
						result = Parse_DEFK_EU(request);
						break;

					case "FKS-EU-2014":
						result = Parse_DEFKS_EU(request);
						break;

					case "FKRS-EU-2014":
					case "FKRS-EU-AIRTRAN-2014":
						result = Parse_DEFKRS_EU(request);
						break;

					case "FKR-EU-2014":
						result = Parse_DEFKR_EU(request);
						break;

					case "EK-JS-2014":
						result = Parse_DXEKJS(request);
						break;

					case "EK-JZ-2014":
						result = Parse_DEEKJZ(request);
						break;

					case "EK-EU-2014":
						result = Parse_DEEK_EU(request);
						break;

					case "EK2-EU-2014":
						result = Parse_DEEK2_EU(request);
						break;

					case "TVR-VARI-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTVR(request);
						}
						else
						{
							// The attribute is read through GetErpAttributeValue instead of the
							// Parts indexer and then upper-cased. So "easy", "Easy" and "EASY" all
							// select Parse_DETVRE_DETVRDE, and every other value goes to
							// Parse_DETVR_DETVRD.
							if (GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY")
							{
								result = Parse_DETVRE_DETVRDE(request);
							}
							else
							{
								result = Parse_DETVR_DETVRD(request);
							}
						}

						break;

					case "TVA-VARI-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTVA(request);
						}
						else
						{
							// Only a 01.01 value of exactly "D" picks the D-suffixed parser. This
							// comparison is not upper-cased, so "d" falls to Parse_DETVA. TVZ-VARI
							// below uses the same test.
							if (GetErpAttributeValue("01.01", request.Parts, false) == "D")
							{
								result = Parse_DETVAD(request);
							}
							else
							{
								result = Parse_DETVA(request);
							}
						}

						break;

					case "TVZ-VARI-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTVZ(request);
						}
						else
						{
							if (GetErpAttributeValue("01.01", request.Parts, false) == "D")
							{
								result = Parse_DETVZD(request);
							}
							else
							{
								result = Parse_DETVZ(request);
							}
						}

						break;

					case "TVE-Q-VARI-2014":
						result = Parse_DETVEQ(request);
						break;

					case "TVE-VARI-2014":
						result = Parse_DETVE(request);
						break;

					case "TVLK-VARI-2014":
						result = Parse_DETVLK(request);
						break;

					case "TVZ-LAB-2014":
						result = Parse_DETVZL(request);
						break;

					case "VMLK-LAB-2014":
						result = Parse_DEVMLK(request);
						break;

					case "TA-SILENZIO-LAB-2014":
						result = Parse_DETA_SL(request);
						break;

					case "FMS-LAB-2014":
						result = Parse_DEFMS(request);
						break;

					case "FMC-2014":
						result = Parse_DEFMC2(request);
						break;

					case "FMP-2014":
						result = Parse_CZFMP(request);
						break;

					case "FMR-2014":
						result = Parse_CZFMR(request);
						break;

					case "FVZ-K30-2014":
						result = Parse_DEFVZ_K30(request);
						break;

					case "TAM-LAB-2014":
						result = Parse_DETAM(request);
						break;

					case "VMRK-LAB-2014":
						result = Parse_DEVMRKL(request);
						break;

					case "VMR-LAB-2014":
						result = Parse_DEVMRL(request);
						break;

					case "VME-LAB-2014":
						result = Parse_DEVMEL(request);
						break;

					case "TZ-SILENZIO-LAB-2014":
						result = Parse_DETZ_SL(request);
						break;

					case "TVA-LAB-2014":
						result = Parse_DETVAL(request);
						break;

					case "TVT-LAB-2014":
						result = Parse_DETVTL(request);
						break;

					case "TVLK-LAB-2014":
						result = Parse_DETVLKL(request);
						break;

					case "TVRK-VARI-2014":
						result = Parse_DETVRK(request);
						break;

					case "TVRK-LAB-2014":
						result = Parse_DETVRKL(request);
						break;

					case "TVJ-VARI-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTVJ_ESTVJD(request);
						}
						else
						{
							result = Parse_DETVJ_DETVJD(request);
						}
						break;

					case "TVJ-LAB-2014":
						result = Parse_DETVJL(request);
						break;

					case "TVT-VARI-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESTVT(request);
						}
						else
						{
							result = Parse_DETVT_DETVTD(request);
						}
						break;

					case "TA-SILENZIO-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_TA_S(request);
						}
						else
						{
							result = Parse_DETA_S(request);
						}
						break;

					case "TZ-SILENZIO-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_TZ_S(request);
						}
						else
						{
							result = Parse_DETZ_S(request);
						}
						break;

					case "LVC-VARI-2014":
						result = Parse_DELVC(request);
						break;

					case "RN-2014":
						// Both flags are computed before the market check so that either branch
						// can use them. For example, with 01.00 "S" and 01.01 "D", the silence
						// flag wins in both markets and Parse_DERNS runs. The double-deck flag is
						// only consulted outside Spain.
						var isDoubleDeck = GetErpAttributeValue("01.01", request.Parts, false) == "D";
						var isSilence = GetErpAttributeValue("01.00", request.Parts, string.Empty) == "S";
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							// In Spain, the silence variant still uses this class's Parse_DERNS;
							// only the non-silence case goes to ESParser.
							if (isSilence)
							{
								result = Parse_DERNS(request);
							}
							else
							{
								result = new ESParser().Parse_ESRN(request);
							}
						}
						else
						{
							// Order matters here because silence is tested before double deck.
							// Swapping the tests would send silent double-deck requests to
							// Parse_DERND.
							if (isSilence)
							{
								result = Parse_DERNS(request);
							}
							else if (isDoubleDeck)
							{
								result = Parse_DERND(request);
							}
							else
							{
								result = Parse_DERN(request);
							}
						}

						break;

					case "VFL-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_VFL(request);
						}
						else
						{
							result = Parse_DEVFL(request);
						}
						break;

					case "TVR-EX-VARI-2014":
						result = Parse_DETVREX(request);
						break;

					case "TVR-LAB-2014":
						result = Parse_DETVRL(request);
						break;

					case "RN-EX-2014":
						// RN-EX, and EN-EX below, choose the double-deck parser from 01.01 alone,
						// with no silence flag and no market check.
						if (GetErpAttributeValue("01.01", request.Parts, false) == "D")
						{
							result = Parse_DERNDEX(request);
						}
						else
						{
							result = Parse_DERNEX(request);
						}
						break;

					case "EN-EX-2014":
						if (GetErpAttributeValue("01.01", request.Parts, false) == "D")
						{
							result = Parse_DEENDEX(request);
						}
						else
						{
							result = Parse_DEENEX(request);
						}
						break;

					case "AK-EX-2014":
						result = Parse_DEAKEX(request);
						break;

					case "AK-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESAK(request);
						}
						else
						{
							result = Parse_DEAK(request);
						}
						break;

					case "AKK-2014":
						result = Parse_DEAKK(request);
						break;

					case "VMR-VARI-2014":
						result = Parse_DEVMR(request);
						break;

					case "VME-VARI-2014":
						result = Parse_DEVME(request);
						break;

					case "VMRK-VARI-2014":
						result = Parse_DEVMRK(request);
						break;

					case "VFR-VARI-2014":
						result = Parse_DEVFR(request);
						break;

					case "VFC-VARI-2014":
						result = Parse_DEVFC(request);
						break;

					case "WG-2014":
						// This switch has a default, so unlike the MSA-style dispatch every 01.01
						// value yields a parser. "A2" and "AL" get their own parsers, and anything
						// else gets Parse_DEWG.
						switch (GetErpAttributeValue("01.01", request.Parts, false))
						{
							case "A2":
								result = Parse_DEWG_A2(request);
								break;
							case "AL":
								result = Parse_DEWG_AL(request);
								break;
							default:
								result = Parse_DEWG(request);
								break;
						}
						break;

					case "WG-KUL-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_ESWG_KUL(request);
						}
						else
						{
							result = Parse_DEWG_KUL(request);
						}
						break;

					case "WGF-2014":
						result = Parse_DEWGF(request);
						break;

					case "WGK-2014":
						result = Parse_DEWGK_AL(request);
						break;

					case "EN-2014":
						if (GetErpAttributeValue("01.01", request.Parts, false) == "D")
						{
							result = Parse_DEEND(request);
						}
						else
						{
							result = Parse_DEEN(request);
						}
						break;

					case "UL-2014":
						result = Parse_DEUL(request);
						break;

					case "KUL-2014":
						result = Parse_DEKUL(request);
						break;

					case "AGW-2014":
					case "ASW-2014":
					case "DGW-2014":
						// Three grille series share Parse_GRILLE, so any difference between them
						// must be resolved inside that parser.
						result = Parse_GRILLE(request);
						break;

					case "NAK-2014":
						result = Parse_NAK(request);
						break;

					case "DID600B-L-2014":
						result = Parse_DID600B_L(request);
						break;

					case "PKV-2014":
						result = Parse_PKV(request);
						break;

					case "NL-2014":
						result = Parse_ESNL(request);
						break;

					case "FSG-2014":
						result = Parse_DEFSG(request);
						break;

					case "UMR-2014":
						result = Parse_DEUMR(request);
						break;

					case "QL-BE-2014":
						result = Parse_CHQLBE(request);
						break;

					case "QL-WE-2014":
					case "QL-WF-2014":
					case "QL-WH-2014":
					case "QL-WR-2014":
					case "QL-WS-2014":
					case "QL-WV-2014":
					case "QL-WFM-2014":
					case "QL-WFT-2014":
					case "QL-WQT-2014":
					case "QL-WQT-4-2014":
						// All ten QL-W labels share Parse_CHQL, while QL-BE-2014 above has its own
						// parser.
						result = Parse_CHQL(request);
						break;

					case "TAP-2014":
						result = Parse_DETAP(request);
						break;

					case "ZLKS-2014":
						result = Parse_CZZLKS(request);
						break;

					case "KA-EU-2014":
						result = ParseDEKAEU(request);
						break;

					case "IDB-2014":
						result = ParseDEIDB(request);
						break;

					case "KU-K30-2014":
						result = Parse_DEKU_K30_EU(request);
						break;

					case "XFC-2014":
						if (request.MarketArea.ToUpperInvariant() == "SPAIN")
						{
							result = new ESParser().Parse_XFC(request);
						}
						else
						{
							// XFC has no parser outside Spain. This NotSupportedException is
							// caught just below and wrapped like any other failure.
							throw new NotSupportedException($"Parsing of {request.Serie} not supported!");
						}

						break;

					case "DUE-2014":
						// DUE, DUE-M and DUL always go to ESParser, whatever the MarketArea.
						result = new ESParser().ParseESDUE(request);
						break;

					case "DUE-M-2014":
						result = new ESParser().ParseESDUEM(request);
						break;

					case "DUL-2014":
						result = new ESParser().ParseESDUL(request);
						break;

					case "BSDG-2014":
					case "DG-2014":
						// BSDG and DG share one parser; their SELF and VAR forms below share
						// another.
						result = ParseBSDG(request);
						break;

					case "DGSELF-2014":
					case "DGVAR-2014":
					case "BSDGSELF-2014":
					case "BSDGVAR-2014":
						result = ParseBSDGVARSELF(request);
						break;

					case "MK-2014":
						result = ParseMK(request);
						break;

					case "MS-2014":
						result = ParseMS(request);
						break;

					case "RK-2014":
						result = ParseRK(request);
						break;

					case "RS-2014":
						result = ParseRS(request);
						break;

					case "XK-2014":
						result = ParseXK(request);
						break;

					case "XS-2014":
						result = ParseXS(request);
						break;

					case "SC-2014":
						result = Parse_DESC(request);
						break;

					case "FAME-2014":
						result = Parse_DEFAME(request);
						break;

					case "CM-2014":
						result = Parse_DECM(request);
						break;

					case "SPL-2014":
						result = Parse_DESPL(request);
						break;

					case "CP-2014":
						result = Parse_DECP(request);
						break;

					case "RFD-V-2014":
						result = Parse_GBRFDV(request);
						break;

					case "CHS-2014":
						result = Parse_DECHS(request);
						break;

					case "WT-2014":
						result = Parse_DEWT(request);
						break;

					case "WL-2014":
						result = Parse_WL(request);
						break;

					case "RM-O-M-2014":
						result = Parse_DERMOM(request);
						break;

					case "KS-2014":
						result = Parse_CHKS(request);
						break;

					case "SCHOOLAIR-S-2014":
						result = Parse_DESAS(request);
						break;

					case "EL-2014":
						result = Parse_EL(request);
						break;

					case "WG-JZ-2014":
						result = Parse_DEWG_JZ(request);
						break;

					// ZA
					case "TFEA-2014":
						result = Parse_DETFEA(request);
						break;

					case "AR-2014":
						result = Parse_ZAAR(request);
						break;

					case "AWL2-2014":
						result = Parse_ZAAWL2(request);
						break;

					case "RVV-2014":
						result = Parse_ZARVV(request);
						break;

					case "FRL-2014":
						result = Parse_ZAFRL(request);
						break;

					case "JS-2014":
						result = Parse_ZAJS(request);
						break;

					case "BD-2014":
						result = Parse_ZABD(request);
						break;

					case "FRK-2014":
						result = Parse_ZAFRK(request);
						break;

					case "DVV-2014":
						result = Parse_ZADVV(request);
						break;

					case "JN-2014":
						result = Parse_ZAJN(request);
						break;

					case "DCV-2014":
						result = Parse_ZADCV(request);
						break;

					case "RCV-2014":
						result = Parse_ZARCV(request);
						break;

					case "XPV-2014":
						result = Parse_ZAXPV(request);
						break;

					case "XSA-2014_ZA":
						result = Parse_ZAXSA(request);
						break;

					case "XSV-2014":
						result = Parse_ZAXSV(request);
						break;

					case "TDF-V-2014":
						result = Parse_ZATDF_V(request);
						break;

					case "FSD-2014":
						result = Parse_ZAFSD(request);
						break;

					case "EF-2014_ZA":
						result = Parse_ZAEF(request);
						break;

					case "EH-2014_ZA":
						result = Parse_ZAEH(request);
						break;


					case "AE-2014":
						result = Parse_ZAAE(request);
						break;

					case "PE-2014":
						result = Parse_ZAPE(request);
						break;

					case "PPD-2014":
						result = Parse_ZAPPD(request);
						break;

					case "ASS-2014":
						result = Parse_ZAASS(request);
						break;

					case "APU-2014":
						result = Parse_ZAAPU(request);
						break;

					case "WG-F-2014_ZA":
						result = Parse_ZAWG_F(request);
						break;

					case "ST-2014":
						result = Parse_ZAST(request);
						break;

					case "STF-2014":
						result = Parse_ZASTF(request);
						break;

					case "XT-2014":
						result = Parse_ZAXT(request);
						break;

					case "AUL-2014":
						result = Parse_ZAAUL(request);
						break;
				
					case "AWSL-2014":
						result = Parse_ZAAWSL(request);
						break;

					case "AWG2-2014":
						result = Parse_ZAAWG2(request);
						break;

					case "FDF-2014":
						result = Parse_ZAFDF(request);
						break;

					case "CG-2014":
						result = Parse_DECG(request);
						break;

					case "TR2X-2014":
						result = Parse_CHTR2X(request);
						break;

					case "TR2-2014":
						result = Parse_CHTR2(request);
						break;

					case "TR2MOVE-2014":
						result = Parse_CHTR2MOVE(request);
						break;

					case "RIA-2014":
						result = Parse_RIA(request);
						break;

					case "RIA-SA-2014":
						result = Parse_RIA_SA(request);
						break;

					case "TSK-4-2014":
						result = Parse_TSK_4(request);
						break;

					case "ELST-2014":
						result = Parse_ELST(request);
						break;

					case "MD-2014":
						// MD-2014 is accepted but produces nothing. The result stays empty, no
						// exception is raised, and the "reft" step below still runs on it.
						break;

					default:
						// The message uses the untrimmed request.Serie. The catch below wraps this
						// exception too, so callers cannot catch NotSupportedException directly
						// and must look at InnerException.
						throw new NotSupportedException($"Parsing of {request.Serie} not supported!");

				}
			}
			catch (Exception ex)
			{
				// Every exception, whatever its type, becomes a plain Exception whose message
				// names the series and whose InnerException holds the cause. Nothing is logged or
				// swallowed here.
				throw new Exception($"Parsing of {request.Serie} failed!", ex);
			}

			// This tagging runs after the try and outside it, so a failure in GenerateArticle is
			// not wrapped. Any stops at the first matching prefix, but the lambda calls
			// GenerateArticle again for each code it tests, up to six times when none matches. The
			// article is upper-cased first, so one beginning "gb" matches "GB".
			if (new[] { "DE", "CH", "CZ", "NO", "ES", "GB" }.Any(code =>
						GenerateArticle(request).ToUpperInvariant().StartsWith(code)))
			{
				// The indexer either adds the entry or overwrites a "reft" value the series parser
				// may already have set. When no prefix matches, the dictionary is returned exactly
				// as the parser left it.
				result["reft"] = "CYSADEX";
			}

			// The returned dictionary is the one built by the chosen parser. It is empty for the
			// branches that call none, and it may have "reft" added.
			return result;
		}


		#endregion
	}
}
