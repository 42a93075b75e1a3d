/*
 * Converts product positions from legacy order-code series into generic-adapter series and copies
 * each relevant option choice from the old order code into the new one. ConvertProjectItem first
 * asks GetOrigSerie, which asks each converter helper in turn, how to treat the position: keep it,
 * delete it with a reason, or convert it through the base class. During conversion,
 * UpdateTargetOrdercode runs in two modes keyed on the shared _origOrderCode: the first call uses
 * the base logic and stores its result, and later calls copy signatures from that stored code.
 * Version lookup goes through GetSeriesVersions and TryGetSerieByAlias, which read the serie and
 * order-code repositories and filter by market area and by the listed E-Lab series IDs.
 */
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Units;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.Caching;
using CYSADEX.Core.Converter.ProjectConverter;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Forms.UserInformation.UserMessages;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.Service.IOC;
using CYSADEX.Core.Service.Operations;
using CYSADEX.Core.Services;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Module;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	/// <summary>
	/// Base for converters whose target series belong to the generic adapter plug-in; derived
	/// classes add their helpers to _ConverterHelpers.
	/// </summary>
	public abstract class LegacyToGenericConverterBase : ConverterBase
	{
		private static readonly ILogger Log = LogManager.GetLogger(typeof(LegacyToGenericConverterBase).FullName);
		private static readonly string LogTypeName = "LegacyToGenericConverterBase";

		/// <summary>
		/// Helper that last recognized the source order code in GetOrigSerie, kept so later steps
		/// can use the same helper.
		/// </summary>
		protected IConverterHelper currentConverterHelper;
		/// <summary>
		/// Unit converter used by SetTarget; it is not assigned in this class, so a derived class
		/// must set it before SetTarget converts a unit.
		/// </summary>
		protected clsUnits units;
		public LegacyToGenericConverterBase()
		{
			// The helper list starts empty, and GetOrigSerie walks ConverterHelpers in order, so
			// the first helper added has priority.
			_ConverterHelpers = new List<IConverterHelper>();
		}
		protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
		{
			IProductItem productItem = (IProductItem)item;
			// GetOrigSerie throws when no helper and no current serie gives a name, so an unknown
			// order code ends the conversion here instead of reaching the base class.
			string origSerie = GetOrigSerie(productItem.OrderCode);
			switch (origSerie)
			{
				// The position is left exactly as it is in the source document, with no event
				// recorded.
				case "TAKE_ORIGINAL":
					{
						return;
					}

				// The three deletion cases add a PositionDeleted event and return without
				// converting; they differ only in the translated reason stored in
				// convertedOrdercode.
				case "REMOVE_POSITION":
					{
						ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
						souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
						{
							eventType = AbstractProjectItemConverter.ConversionEventType.PositionDeleted,
							id = item.Id,
							title = ((IProductItem)item).Title,
							originalOrdercode = productItem.OrderCode,
							convertedOrdercode = translatingService.Translate("No longer valid order code, position will be removed"),
							message = "error"
						});
						return;
					}

				case "DISCONTINUED":
					{
						ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
						souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
						{
							eventType = AbstractProjectItemConverter.ConversionEventType.PositionDeleted,
							id = item.Id,
							title = ((IProductItem)item).Title,
							originalOrdercode = productItem.OrderCode,
							convertedOrdercode = translatingService.Translate("Product is already discontinued, position will be removed"),
							message = "error"
						});
						return;
					}

				case "NO_MORE_AVAILABLE_IN_MARKET_AREA":
					{
						ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
						souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
						{
							eventType = AbstractProjectItemConverter.ConversionEventType.PositionDeleted,
							id = item.Id,
							title = ((IProductItem)item).Title,
							originalOrdercode = productItem.OrderCode,
							convertedOrdercode = translatingService.Translate("Product no more available in the market area, position will be removed"),
							message = "error"
						});
						return;
					}
				default:
					break;
			}
			// Any other serie name is a real series and goes through the normal base conversion.
			base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
		}
		protected override bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
		{
			string methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START,  _origOrderCode is {2}", LogTypeName, methodName, _origOrderCode?.CurrentPresentation);
			bool result = false;
			string signature = string.Empty;
			infoText = string.Empty;
			// A null _origOrderCode means this is the first call; the else branch fills it from
			// the base conversion, so later calls copy signatures from it into the new target.
			if (_origOrderCode != null)
			{
				SyntaxParser parser = new SyntaxParser();
				string part = string.Empty, option = string.Empty;
				var dynamicDictionary = new Dictionary<IOrderCodeOption, string>();
				var openDynamicFixings = new List<IOrderCodeOption>();
				ISignature origSignature = null;
				try
				{
					// Only parts and options flagged GenConvRelevant are carried over; all others
					// keep whatever the target order code already holds.
					foreach (IOrderCodePart part1 in _origOrderCode.GetParts().Where(x => x.GenConvRelevant))
					{
						string p1 = part1.Key;
						foreach (IOrderCodeOption orgoption in _origOrderCode.GetPart(p1).GetOptions().Where(x => x.GenConvRelevant))
						{
							string p2 = orgoption.Key;
							// Part and option start as the source keys on every option, may be
							// redirected by ParseTargetPartAndOption, and are also what the catch
							// block logs.
							part = p1; option = orgoption.Key;
							origSignature = _origOrderCode.GetPart(part).GetOption(p2).CurrentSignature;
							string gConvPar = _origOrderCode.GetPart(p1).GetOption(p2).CurrentSignature.GenConvTargetReference;

							// The DYNAMIC prefix marks a free value; it is removed again before
							// the value is set, for example "DYNAMIC25" becomes "25".
							if (orgoption.CurrentSignature.SignaturKey == "DYNAMIC")
							{
								signature = $"DYNAMIC{origSignature.Presentation}";
								// DYNAMIC have to be set on the TargetTxValue with lower and upper boundry, if available
								gConvPar = _origOrderCode.GetPart(p1).GetOption(p2).GetSignatures().FirstOrDefault().GenConvTargetReference;
							}
							else if (new string[] { "<2.11.1EK2-EUGen", "<2.6.3EK-JZGen", "<2.17.0TFCGen" }.Contains(_origOrderCode.Serie))
							{
								// For these listed series the GenConvPresentation expression is
								// evaluated against the original order code, while every other
								// series evaluates it against the target being built.
								signature = parser.EvaluatePresentation(_origOrderCode.GetPart(p1).GetOption(p2).CurrentSignature.GenConvPresentation, (OrderCode)_origOrderCode);
							}
							else
							{
								signature = parser.EvaluatePresentation(_origOrderCode.GetPart(p1).GetOption(p2).CurrentSignature.GenConvPresentation, targetOrdercode);
							}

							// The placeholder presentation means no conversion expression exists,
							// so the source option's current value is passed on as a dynamic
							// value.
							if (signature.Equals("DummySigGenConvPresentation"))
							{
								signature = $"DYNAMIC{_origOrderCode.GetPart(p1).GetOption(p2).CurrentSignature.Presentation}";
							}
							// Without a usable target reference, the signature goes to the target
							// option with the same part and option keys as the source.
							if (!string.IsNullOrWhiteSpace(gConvPar) && !gConvPar.Equals("DummySigGenConvTargetReference"))
							{
								parser.ParseTargetPartAndOption(gConvPar, targetOrdercode, ref part, ref option);
							}
							IOrderCodeOption targetOption = targetOrdercode.GetPart(part)?.GetOption(option);
							// The dynamic path is taken when the target option has a range and
							// either side is dynamic, or, whatever the range, for a "DYNAMICRAL"
							// value; every other existing target option takes the fixed-signature
							// path.
							if (targetOption != null && (targetOption.Range != null && ((targetOption?.CurrentSignature.SignaturKey == "DYNAMIC") || signature.Contains("DYNAMIC")) || signature.Contains("DYNAMICRAL")))
							{
								signature = signature.Replace("DYNAMIC", "");
								double? targMin = targetOption.Range?.Min;
								double? targMax = targetOption.Range?.Max;

								double gV = double.NaN;
								// On a parse failure TryParse writes 0, so a non-numeric value
								// like "ABC" is checked as 0 against the range.
								double.TryParse(signature, out gV);

								// With range 10..50, "25" is set at once while "60" is penciled
								// for the retry; values starting with "RAL" skip the range check,
								// and a null range makes the numeric comparison false.
								if (targMin <= gV && gV <= targMax || signature.StartsWith("RAL"))
								{
									targetOption.SetCurrentSignatureValue(signature, true);
									Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, part, option);
									Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
								}
								else
								{
									// if old dictionary of dynamics does not already contain this dynamic (from right to left)
									string oldDynVal = String.Empty;
									// The dictionary is keyed by target option, so when two source
									// options map to the same target only the first penciled value
									// is kept, and the guard keeps Add from throwing on a
									// duplicate key.
									dynamicDictionary.TryGetValue(targetOption, out oldDynVal);

									if (String.IsNullOrEmpty(oldDynVal)) // add to later try again
									{
										// The DYNAMIC prefix is put back so the retry loop knows
										// to check the value against the range again.
										dynamicDictionary.Add(targetOption, $"DYNAMIC{signature}");
										Log.Debug("            {0}.{1}: signature {2} is penciled for later try", LogTypeName, methodName, signature);
									}
								}
							}
							else if (targetOption != null)
							{
								// DONOTCONVERT is forced even when not selectable; if setting it
								// fails, the catch block rethrows with the signature's converter
								// text.
								if (targetOption.GetSignature(signature)?.State == AccessStateSignature.Selectable || signature.Equals("DONOTCONVERT"))
								{
									targetOrdercode.GetPart(part).GetOption(option).SetCurrent(signature);
									Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, part, option);
									Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
								}
								else
								{
									Log.Debug(" ATTENTION  {0}.{1}: ordercode Part[{2}], OPT[{3}]  ", LogTypeName, methodName, part, option);
									Log.Debug(" ATTENTION  {0}.{1}: signature {2} can not be set due to not selectable state but it will be tried later ", LogTypeName, methodName, signature);
									// if old dictionary of dynamics does not already contain this option (from right to left)
									string oldDynVal = String.Empty;
									dynamicDictionary.TryGetValue(targetOption, out oldDynVal);
									if (String.IsNullOrEmpty(oldDynVal)) // add to later try again
									{
										// Fixed signatures are stored without a prefix, which
										// sends them to the selectable check in the retry loop.
										dynamicDictionary.Add(targetOption, signature);
										Log.Debug("            {0}.{1}: signature {2} is penciled for later try", LogTypeName, methodName, signature);
									}
								}
								// Only a description prefixed CONVERTERTEXT: becomes info text,
								// and a later option overwrites an earlier one.
								if (origSignature != null && origSignature.Description != null && origSignature.Description.StartsWith("CONVERTERTEXT:"))
								{
									infoText = origSignature.Description.Replace("CONVERTERTEXT:", string.Empty);
								}
							}
						}
						// try again to set the outstanding signatures
						if (dynamicDictionary.Count > 0)
						{
							// One retry pass runs after all options are set, because setting other
							// options may have changed ranges or made signatures selectable.
							foreach (KeyValuePair<IOrderCodeOption, string> kvp in dynamicDictionary) // setting dynamics
							{
								if (kvp.Value.StartsWith("DYNAMIC"))
								{
									string p1 = kvp.Key.Parent.Key;
									string p2 = kvp.Key.Key;
									signature = kvp.Value.Replace("DYNAMIC", "");
									IOrderCodeOption targetOption = targetOrdercode.GetPart(p1).GetOption(p2);
									if (targetOption.Range != null)
									{
										double targMin = targetOption.Range.Min;
										double targMax = targetOption.Range.Max;

										double gV = double.NaN;
										double.TryParse(signature, out gV);
										// Unlike the first pass, no RAL exception applies here, so
										// a penciled "RAL…" value outside the numeric range stays
										// outstanding.
										if (targMin <= gV && gV <= targMax)
										{
											targetOrdercode.GetPart(p1).GetOption(p2).SetCurrentSignatureValue(signature, true);
											openDynamicFixings.Add(kvp.Key);
											Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, part, option);
											Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
										}
									}
								}
								else if (kvp.Key.GetSignature(kvp.Value)?.State == AccessStateSignature.Selectable || kvp.Value == "DISCONTINUE")
								{
									string p1 = kvp.Key.Parent.Key;
									string p2 = kvp.Key.Key;
									targetOrdercode.GetPart(p1).GetOption(p2).SetCurrent(kvp.Value);
									openDynamicFixings.Add(kvp.Key);
									Log.Debug("            {0}.{1}: the outstanding signature {2} is set now to Part{3}.Opt{4}", LogTypeName, methodName, kvp.Value, p1, p2);
								}
							}
							// Entries set in the retry are removed afterwards, because removing
							// them while the dictionary is being enumerated would throw.
							foreach (IOrderCodeOption refix in openDynamicFixings)
							{
								dynamicDictionary.Remove(refix);
							}
						}
					}
					// here check, if conversion was successful
					// for these series, outstanding signatures make the conversion fail
					if (new string[] { "<2.4.0MKA", "<2.4.0RKA", "<2.4.0XKA", "<2.4.0MSA", "<2.4.0XSA", "<2.14.0MKAGen", "<2.8.0RKAGen", "<2.14.0XKAGen", "<2.14.0MSAGen", "<2.14.0XSAGen" }.Contains(_origOrderCode.Serie) && dynamicDictionary.Count > 0)
					{
						// For these listed series any signature still outstanding fails the
						// conversion; for other series leftovers are tolerated and the result is
						// true.
						result = false;
					}
					else
					{
						result = true;
					}
				}
				catch (Exception)
				{
					result = false;
					Log.Debug("            {0}.{1}: Exception has occured while set signature {2} is to Part{3}.Opt{4}", LogTypeName, methodName, signature, part, option);
					// DONOTCONVERT ends the conversion with an exception carrying the converter
					// text, while DISCONTINUE only records that text and returns false.
					switch (signature.ToUpperInvariant())
					{
						case "DONOTCONVERT":
							infoText = GetInfoText(infoText, origSignature);
							throw new Exception(infoText);

						case "DISCONTINUE":
							{
								infoText = GetInfoText(infoText, origSignature);
								break;
							}

						default:
							break;
					}
				}
			}
			else
			{
				bool success = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
				// The converted target becomes the source for signature copying on the following
				// calls.
				_origOrderCode = targetOrdercode;
				return success;
			}
			return result;
		}

		/// <summary>
		/// Returns the signature's text after the CONVERTERTEXT: prefix, or the incoming infoText
		/// unchanged when there is no such description.
		/// </summary>
		private static string GetInfoText(string infoText, ISignature currentSignature)
		{
			if (currentSignature != null && currentSignature.Description != null && currentSignature.Description.StartsWith("CONVERTERTEXT:"))
			{
				infoText = currentSignature.Description.Replace("CONVERTERTEXT:", string.Empty);
			}
			return infoText;
		}
		protected override IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId)
		{
			return CreateGenericProductData(sourceProductItem, targetSerieId);
		}
		private GenericProductData CreateGenericProductData(IProductItem sourceProductItem, int targetSerieId)
		{
			// targetSerieId only chooses the product; the order code below is built from
			// CurrentSerie, so both must describe the same series.
			SerieLegacy targetSerie = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>().GetByKey(targetSerieId);
			if (targetSerie == null)
			{
				throw new InvalidOperationException();
			}

			IOrderCode orderCode = OCService.GetInstance().GetOrdercode(CurrentSerie, true);
			if (orderCode == null)
			{
				throw new InvalidOperationException();
			}
			// Only order codes owned by the generic module can be wrapped in GenericProductData;
			// each missing piece raises InvalidOperationException.
			if (orderCode.PlugInName != GenericModule.PLUGIN_NAME)
			{
				throw new InvalidOperationException();
			}
			// The product is always created in metric units, whatever the user's unit setting.
			IProduct product = ProductFactory.GetProduct(targetSerie.SerieID, CYSADEXSystemOfUnits.Metric);
			if (product == null)
			{
				throw new InvalidOperationException();
			}
			product.Ordercode = orderCode;
			GenericProductData productData = new GenericProductData(product)
			{
				Id = sourceProductItem.Id,
			};
			return productData;
		}

		/// <summary>
		/// A unit value of -1 means the value is already in the target unit and is stored without
		/// conversion.
		/// </summary>
		public virtual void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
		{
			((TechnicalProperty)targetProperty).Value = (int)sourceUnit == -1 ? sourceValue : units.Value(sourceValue, sourceUnit);
		}

		protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
		{
			string ocVersion;
			IEnumerable<string> result;
			GetSeriesVersions(sourceProductItem, out versionsToUpgrade, sourceXmlDocument, out ocVersion, out result);

			if (versionsToUpgrade != null)
			{
				// Exactly one serie must carry the order code's version, otherwise Single throws;
				// with versions 1.0.0, 1.2.0, 2.0.0 and ocVersion 1.2.0, that serie becomes
				// CurrentSerie and the result is 2.0.0.
				CurrentSerie = versionsToUpgrade.Where(vers => System.Version.Parse(vers.Value) == System.Version.Parse(ocVersion)).Select(vers => vers.Key.SerieText).Single();

				if (versionsToUpgrade.Count > 0)
				{
					// Only strictly newer versions are returned, ordered by System.Version so that
					// 1.10.0 sorts after 1.9.0.
					result = from vers in versionsToUpgrade.OrderBy(vers => System.Version.Parse(vers.Value)) where (System.Version.Parse(vers.Value) > System.Version.Parse(ocVersion)) select vers.Value;
				}
			}
			return result;
		}
		protected void GetSeriesVersions(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument, out string ocVersion, out IEnumerable<string> result)
		{
			// Without an alias and outside the REMOVE_POSITION case, ocVersion stays "1.0.0" and
			// is not read from the document.
			ocVersion = "1.0.0";
			result = new string[0];
			if (string.IsNullOrEmpty(SerieAlias))
			{
				string serie = GetOrigSerie(sourceProductItem.OrderCode);
				// A position that will be removed has no target series, so versionsToUpgrade is
				// null and GetVersionNumberToUpgrade returns the empty result.
				if (serie == "REMOVE_POSITION")
				{
					ocVersion = GetOcVersion(sourceXmlDocument);
					versionsToUpgrade = null;
					return;
				}
				ISerieRepository serieRep = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
				IWhereCondition cond2 = new AndCondition(new IWhereCondition[]{
				new LikeCondition(SerieLegacy.Column.SerieText, serie),
				new NotNullCondition(SerieLegacy.Column.PlugInName) });
				// The serie name must match exactly one plug-in serie row, otherwise Single
				// throws.
				string serieAlias = serieRep.Where(cond2).Select(s => s.SerieAlias).Single();
				versionsToUpgrade = TryGetSerieByAlias(serieAlias);
				List<SerieLegacy> removableOldSerieVersions = new List<SerieLegacy>();
				// code to avoid e-lab old ordercodes on sales mode
				var isELab = sourceProductItem.OrderCode.Contains("ELAB");
				foreach (var version in versionsToUpgrade)
				{
					// E-Lab order codes keep only the listed series IDs and all other order codes
					// drop them, so the two groups never upgrade into each other.
					if (isELab)
					{
						if (!new int[] { 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1504, 1505, 1506, 1507, 1508, 1509 }.Contains(version.Key.SerieID)) // E-Lab sales series
						{
							removableOldSerieVersions.Add(version.Key);
						}
					}
					else
					{
						if (new int[] { 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1504, 1505, 1506, 1507, 1508, 1509 }.Contains(version.Key.SerieID)) // E-Lab sales series
						{
							removableOldSerieVersions.Add(version.Key);
						}
					}
				}
				// Removal happens after the loop because changing the dictionary while enumerating
				// it would throw.
				foreach (var removableSerieVersion in removableOldSerieVersions)
				{
					versionsToUpgrade.Remove(removableSerieVersion);
				}
			}
			else
			{
				ocVersion = GetOcVersion(sourceXmlDocument);
				versionsToUpgrade = TryGetSerieByAlias(SerieAlias);
			}
		}
		protected override bool Is2BConverted(XDocument sourceXmlDocument, Version lastVersion2Convert)
		{
			if (lastVersion2Convert == null)
			{
				// A missing last version means there is no upper limit, so every document is
				// converted.
				return true;
			}
			return base.Is2BConverted(sourceXmlDocument, lastVersion2Convert);
		}

		protected string GetCurrentMetric()
		{
			string metricString = "DE_lps";
			try
			{
				metricString = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.Settings.ISettingsService>().GetUnsavedSettings<CYSADEX.Core.Settings.Data.SettingsUnitsData>(null).SystemOfUnitsShortCut;
			}
			catch (Exception)
			{
				// If reading the unit settings throws, the same default shortcut used at the start
				// is returned.
				metricString = "DE_lps";
			}
			return metricString;
		}
		protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
		{
			Dictionary<SerieLegacy, string> serieDict = new Dictionary<SerieLegacy, string>();
			ISerieRepository serieRep = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
			IWhereCondition cond = new AndCondition(new IWhereCondition[]
			{
				new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias),
				new NotNullCondition(SerieLegacy.Column.PlugInName),
				new LikeCondition(SerieLegacy.Column.PlugInName, "GENERIC_ADAPTER")
			});
			foreach (var s in serieRep.Where(cond))
			{
				try
				{
					IOrderCodeRepository ordercodeRep = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
					IWhereCondition cond2 = new AndCondition(new IWhereCondition[]{
						new EqualCondition(OrderCodeLegacy.Column.SerieID, s.SerieID),
						new EqualCondition(OrderCodeLegacy.Column.Visibility, true) });
					// Legacy series take their single visible order code directly; all other
					// series also need a market-area description in CreaterelevantSerieDictionary.
					if ((s.SerieText.StartsWith("<") && !s.SerieText.EndsWith("Gen")) || new string[] { "DR30-2014", "DID600B-L-2014" }.Contains(s.SerieText))
					{
						// if it is an old converter defined ok
						OrderCodeLegacy oc = ordercodeRep.Where(cond2).SingleOrDefault();
						if (oc != null)
						{
							serieDict.Add(s, oc.Version);
						}
					}
					else
					{
						string MarketArea = SettingsUnitsValues.GetMarketAreaForCountry(CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.Settings.ISettingsService>().GetSettings<CYSADEX.Core.Settings.Data.SettingsUnitsData>(null).CountryObject.Iso2LetterCode);
						CreaterelevantSerieDictionary(serieDict, s, ordercodeRep, cond2, MarketArea); // market area dependent, only series with a description text are taken
					}
				}
				catch (Exception)
				{
					// Any failure in the loop, including SingleOrDefault finding more than one
					// visible order code, is reported as a duplicated version of the alias.
					throw new Exception($"Duplicated Version of a serie alias {serieAlias}");
				}
			}
			return serieDict;
		}

		protected virtual void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s, IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea)
		{
			var serieDescr = CommonServiceLocator.ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea)
				.Where(n => n.PlugInName == "GENERIC_ADAPTER" && !string.IsNullOrEmpty(n.Serie) && n.Serie == s.SerieText).Select(n => new { n.Serie, n.Titel }).Distinct();
			OrderCodeLegacy oc = ocRepository.Where(ocCondition).SingleOrDefault();
			// A serie without a matching GENERIC_ADAPTER node description in the market area is
			// left out of the dictionary, which hides it from the version upgrade.
			if (oc != null && serieDescr.ToList().Count > 0) // only consider the serie if the NodeDescription has text
			{
				serieDict.Add(s, oc.Version);
			}
		}
		protected override string GetOrigSerie(string sourceOrdercode)
		{
			string serie = string.Empty;
			string val = string.Empty;
			foreach (var ch in ConverterHelpers)
			{
				// The first helper that recognizes the order code wins, and it is remembered in
				// currentConverterHelper.
				if (ch.TryGetOrigSerieBySerie(sourceOrdercode, out val))
				{
					serie = val;
					currentConverterHelper = ch;
					break;
				}
			}
			if (serie == string.Empty)
			{
				// When no helper matches, OrigSerie is used only if a current serie is already
				// set.
				if (!string.IsNullOrEmpty(CurrentSerie))
				{
					serie = OrigSerie;
				}
			}
			if (serie == string.Empty)
			{
				throw new Exception("get original serie failed");
			}

			return serie;
		}

		protected virtual void TakeOnOldOrdercode(IOrderCode targetOC, IOrderCode oldOC)
		{
			// Every part and option of oldOC must also exist in targetOC, because the lookups are
			// not checked for null.
			foreach (IOrderCodePart part in oldOC.GetParts())
			{
				foreach (IOrderCodeOption option in part.GetOptions())
				{
					IOrderCodeOption targetOrgOption = targetOC.GetPart(part.Key).GetOption(option.Key);
					// Dynamic values are copied by presentation, an equal fixed value only has its
					// rules forced again, and any other value is selected by signature key.
					if (oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey == "DYNAMIC")
					{
						targetOrgOption.SetCurrentSignatureValue(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation, true);
					}
					else if (targetOrgOption.CurrentPresentation == oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation)
					{
						(targetOrgOption as ISegmentView).ForceRules(true);
					}
					else
					{
						targetOrgOption.SetCurrent(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey);
					}
				}
			}
		}
	}
}
