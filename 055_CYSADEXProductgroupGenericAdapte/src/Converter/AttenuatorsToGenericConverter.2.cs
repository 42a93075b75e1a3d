/*
 * Converts legacy attenuator project items, each described by an XML document, into generic
 * product data. GetCompleteSourceOrderCode rebuilds the source order code against the original
 * series definition, filling each relevant option from a matching signature or its default, and
 * keeps the result in _origOrderCode. UpdateTargetOrdercode reads that stored code to copy three
 * options of part "02" for the MS-2014 and XS-2014 series; ConvertProjectItems clears it before
 * the base run, and the copy is skipped while it is null. ConvertProjectItem updates the target
 * order code, copies technical values from the XML through RetrieveDataObject, saves the data and
 * records a conversion event.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

using CommonServiceLocator;

using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;

using NLog;

using Tools.Interchange;


namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	/// <summary>
	/// Extends the legacy base converter; the constructor adds a helper to ConverterHelpers, which
	/// RemoveSerieNameFromOC consults.
	/// </summary>
	public class AttenuatorsToGenericConverter : LegacyToGenericConverterBase
	{
		#region fields

		/// <summary>
		/// Written to only by RetrieveDataObject, which logs any exception it catches instead of
		/// rethrowing.
		/// </summary>
		private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(AttenuatorsToGenericConverter).FullName);

		#endregion fields




		public AttenuatorsToGenericConverter()
		{
			// RemoveSerieNameFromOC walks ConverterHelpers in order, so this helper's GetSerieName
			// supplies a prefix it tries to strip.
			ConverterHelpers.Add(new AttenuatorsConverterHelper());
		}


		public override void ConvertProjectItems(ProjectItem projectItem, IDictionary<Guid, XDocument> convertibleItems)
		{
			// A single document with no parent element takes a shortcut: events are gathered into
			// a fresh _ConversionEvents list by visiting the items with ConvertProjectItem, handed
			// to TreatConvwersionEvents, and the method returns without calling the base
			// implementation.
			if (convertibleItems.Count == 1)
			{
				//it is possible that item converted is a subItem with all things around
				if (convertibleItems.First().Value.Parent == null)
				{
					// The decision values start from the instance's current MessageDecision and
					// ActionDecision and are passed by ref; both souvenir lists start empty.
					bool convertible = false;
					string messageDecision = this.MessageDecision;
					string actionDecision = this.ActionDecision;
					this._ConversionEvents = new List<AbstractProjectItemConverter.ConversionEvent>();
					var souvenirs = new List<AbstractProjectItemConverter.ConversionEvent>();
					var souvenirsToConsider = new List<AbstractProjectItemConverter.ConversionEvent>();
					VisitConvertibleProjectItems(projectItem, convertibleItems, ConvertProjectItem, this._ConversionEvents);
					this.TreatConvwersionEvents(projectItem, convertibleItems, ref convertible, ref messageDecision, ref actionDecision, ref souvenirs, souvenirsToConsider);
					return;
				}
			}
			// Clearing the stored order code keeps UpdateTargetOrdercode from copying part "02"
			// options out of a code stored by an earlier call.
			this._origOrderCode = null;
			base.ConvertProjectItems(projectItem, convertibleItems);
		}


		protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
		{
			// The cast picks the GenericProductData overload below; a target of any other type
			// throws InvalidCastException here.
			ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)target, souvenirBag);
		}


		protected override void ConvertProjectItem(CYSADEX.Core.IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
		{
			// Only items whose exact runtime type is ProductSubItem are skipped; types derived
			// from it still reach the base conversion, because the test compares types instead of
			// using is.
			if (item.GetType() != typeof(ProductSubItem))
				base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
		}


		/// <summary>
		/// Updates the order code first, then copies the XML values and saves the target through
		/// the project service whether or not the code update succeeded. A failed update adds an
		/// ordercodeConvertionFailed event with a translated removal notice; a successful one adds
		/// ordercodeConverted only when OrigOrderCode differs from the new presentation, so an
		/// unchanged code records nothing. No event is added when souvenirBag is null.
		/// </summary>
		protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, Data.GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
		{
			ITranslatingService trnsl = ServiceLocator.Current.GetInstance<CYSADEX.Core.ITranslatingService>();
			var targetOc = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
			bool updated = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOc, out string infoText);
			var projectService = ServiceLocator.Current.GetInstance<IProjectService>();

			// RetrieveDataObject catches and logs its own exceptions, so a malformed XML value
			// leaves some properties unset but does not stop the save below.
			this.RetrieveDataObject(target.Business, sourceXmlDocument, ref target);
			target.Business.SetCalculationState(Business.Product.Objects.CalculationState.AllowCalculation);
			projectService.UpdateData(target);

			if (!updated)
			{
				if (souvenirBag != null)
					souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
					{
						eventType = AbstractProjectItemConverter.ConversionEventType.ordercodeConvertionFailed
						,
						id = item.Id
						,
						title = ((IProductItem)item).Title
						,
						originalOrdercode = sourceOrdercode
						,
						convertedOrdercode = trnsl.Translate("conversion not possible, position will be removed")
						,
						message = "error"
					});
			}
			//ordercode conversion takes place
			else if (!String.Equals(OrigOrderCode, targetOc.CurrentPresentation))
				souvenirBag?.Add(new AbstractProjectItemConverter.ConversionEvent
				{
					eventType = AbstractProjectItemConverter.ConversionEventType.ordercodeConverted
					,
					id = item.Id
					,
					title = ((IProductItem)item).Title
					,
					originalOrdercode = OrigOrderCode
					,
					convertedOrdercode = targetOc.CurrentPresentation
					,
					message = String.Empty
				});
		}


		/// <summary>
		/// Passes through to the base implementation unchanged.
		/// </summary>
		protected override IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId)
		{
			return base.CreateProductData(sourceProductItem, targetSerieId);
		}



		// concreate serie converter has to overwrite this function to map OC of xml to Serie OC.
		// since every serie handles the OC a little bit different.
		// the default implementation is for series with the same OC.
		// compare it with MK and MS, the serve both the same OC, so no overwriting is necessary
		protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
		{
			IOrderCode activeOrderCode;
			string originalSerie = string.Empty;

			// The sentinel "TAKE_ORIGINAL" is returned as is, so no parsing happens and
			// _origOrderCode keeps whatever it held.
			originalSerie = GetOrigSerie(sourceProductItemOrderCode);
			if (originalSerie == "TAKE_ORIGINAL")
				return "TAKE_ORIGINAL";

			// The original series' order code definition is the template filled below; its part
			// list drives the walk over the source pieces.
			activeOrderCode = OCService.GetInstance().GetOrdercode(originalSerie, true);
			OrderCode targetOrderCode = (OrderCode)activeOrderCode;
			sourceProductItemOrderCode = RemoveSerieNameFromOC(sourceProductItemOrderCode, activeOrderCode);

			// The remaining code is split at OrigOCSeparator; curPartCount indexes these pieces,
			// and a part that is not GenConvRelevant consumes one piece without reading it.
			List<string> ocParts = new List<string>(sourceProductItemOrderCode.Split(OrigOCSeparator));
			bool partFound = false;
			int curPartCount = 0;
			SyntaxParser parser = new SyntaxParser();
			foreach (IOrderCodePart part in activeOrderCode.GetParts())
			{
				if (part.GenConvRelevant)
				{
					string key = part.Key;
					string optKey = string.Empty;
					bool optionFound = false;
					// Options are tried in order and, for each, its signatures until one matches;
					// partFound is reset so each option is judged on its own.
					foreach (IOrderCodeOption option in part.GetOptions().Where(opt => opt.GenConvRelevant))
					{
						optKey = option.Key;
						partFound = false;
						//find signature
						foreach (ISignature s in option.GetSignatures())
						{
							optKey = option.Key;
							// The option's PreCharacter, if set, splits the current piece further,
							// using only its first character. Example: piece "A-B-C" with
							// PreCharacter "-" gives ["A","B","C"].
							string separator = option.PreCharacter;

							List<string> signatures = new List<string>();
							// Once the pieces run out, signatures stays empty, nothing can match
							// and the default signature below is used.
							if (curPartCount < ocParts.Count)
							{
								if (!String.IsNullOrEmpty(separator))
								{
									foreach (string x in ocParts[curPartCount].Split(separator[0]))
									{
										signatures.Add(x);
									}
								}
								else
								{
									signatures.Add(ocParts[curPartCount]);
								}
							}

							for (int i = 0; i < signatures.Count; i++)
							{
								// The option key is read as a 1-based position in the split piece:
								// key "02" compares only "B" in the example above. Without a
								// PreCharacter only key "01" can match, and a non-numeric key
								// makes Convert.ToInt16 throw FormatException.
								if (i + 1 == Convert.ToInt16(option.Key))
								{
									// An exact match sets the option from the signature's
									// presentation, evaluated by SyntaxParser against the code
									// being built.
									if (signatures[i].Equals(s.SignaturKey))
									{
										string presentation = parser.EvaluatePresentation(s.Presentation, targetOrderCode);
										targetOrderCode.GetPart(key).GetOption(optKey).SetCurrent(presentation);
										partFound = true;
									}
									else if (s.SignaturKey.StartsWith("Regex:"))
									{
										System.Text.RegularExpressions.Regex rx =
											new System.Text.RegularExpressions.Regex(s.SignaturKey.Replace("Regex:", string.Empty),
											System.Text.RegularExpressions.RegexOptions.None);
										System.Text.RegularExpressions.MatchCollection rexMatches = rx.Matches(signatures[i]);
										if (rexMatches.Count > 0)
										{
											targetOrderCode.GetPart(key).GetOption(optKey).SetCurrentSignatureValue(rexMatches[0].Value, true);
											partFound = true;
											break;
										}
									}
								}
							}

							// Stops trying further signatures of this option after a match.
							if (partFound)
								break;
						}

						// No signature matched, so the option falls back to the default
						// signature's GenConvPresentation.
						if (!partFound)
						{
							string presentation = parser.EvaluatePresentation(option.GetSignatures().DefaultSignature.GenConvPresentation, targetOrderCode);
							targetOrderCode.GetPart(key).GetOption(optKey).SetCurrent(presentation);
						}
						// Records whether any option of the part matched, which decides below
						// whether the source index advances.
						optionFound |= partFound;
					}

					// The source index advances only when an option of the part matched or on the
					// very first part, so an unmatched relevant part leaves the same source piece
					// for the next target part.
					if (optionFound || curPartCount == 0)
						curPartCount += 1;
				}
				else
				{
					curPartCount += 1;
				}
			}

			// Stored for UpdateTargetOrdercode; the caller receives the unmodified presentation of
			// the filled code.
			this._origOrderCode = targetOrderCode;
			return targetOrderCode.CurrentPresentationUnmodified;
		}



		// concreate serie converter has to overwrite this function to update the target OC
		// since every serie handles the OC a little bit different. at least differenz caused by new Z-Element 
		// The default implementation validates if relevant signature is valid for target series
		// The part of the target signatures are set and the target OC is produced
		// ERROR coudn't be produced if not signature in target OC is found
		protected override bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
		{
			// For MS-2014 and XS-2014 targets with a stored code, options "01" to "03" of part
			// "02" are copied as signature values from the code built by
			// GetCompleteSourceOrderCode before the base update runs; other series go straight to
			// the base.
			if ((targetOrdercode.Serie == "MS-2014") || (targetOrdercode.Serie == "XS-2014"))
			{
				if (this._origOrderCode != null)
				{
					targetOrdercode.GetPart("02").GetOption("01").SetCurrentSignatureValue(this._origOrderCode.GetPart("02").GetOption("01").CurrentSignature.Presentation, true);
					targetOrdercode.GetPart("02").GetOption("02").SetCurrentSignatureValue(this._origOrderCode.GetPart("02").GetOption("02").CurrentSignature.Presentation, true);
					targetOrdercode.GetPart("02").GetOption("03").SetCurrentSignatureValue(this._origOrderCode.GetPart("02").GetOption("03").CurrentSignature.Presentation, true);
				}
			}
			// The return value and infoText come only from the base implementation.
			return base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
		}


		protected virtual void RetrieveDataObject(Business.Product.Objects.IProduct targetProduct, XDocument sourceXmlDocument, ref Data.GenericProductData target)
		{
			// Calculation runs with warnings while values are written and is reset to
			// AllowCalculation at the end, also after a caught exception. An exception ends the
			// writing early: properties set before it keep their values, later ones are skipped.
			target.Business.SetCalculationState(Business.Product.Objects.CalculationState.AllowCalculationWithWarnings);

			try
			{
				cj = new clsUnits(GetCurrentMetric());


				// The cast truncates the quantity: 2.9 becomes 2.
				target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "_Quantity");

				// set volume flow in m3/s
				double volumeFlow = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
				// A zero flow is replaced by 1000/3600, about 0.278, before it is written.
				volumeFlow = volumeFlow == 0 ? (1000d / 3600) : volumeFlow;
				SetTarget(volumeFlow, clsUnits.eUnit.e40, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);


				// Only the MK, XK and RS series aliases get this fixed strategy id.
				if (new string[] { "MK", "XK", "RS" }.Contains(target.OrderCode.SerieAlias))
				{
					target.Business.StrategyId = Guid.Parse("1b98a6e2-a574-45ee-84a6-b0aa4453572b");
				}


				//set flange connection and place of material like SettingsFrame
				List<string> settingsFrame = this.GetStringArray(sourceXmlDocument, "_SavedPart");

				// Takes the part before the first 'x' of the second saved entry: "500x300" gives
				// 500. A missing entry or non-numeric text throws and ends the writing through the
				// catch.
				int value2 = int.Parse(settingsFrame[1].Split('x')[0]);
				SetTarget(value2, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("511b9a74-3b43-4ba5-a930-ee4238ec4008")]);

				//set place of material only for (MK-2014 and XK-2014, MS-2014, XS-2014, RS)
				//flange is not available for QL-KOM
				if (new string[] { "MK", "XK", "MS", "XS", "RS" }.Contains(target.OrderCode.SerieAlias))
				{
					// Takes the third '-'-separated piece of the first saved entry: "A-B-12" gives
					// 12.
					int value3 = int.Parse(settingsFrame[0].Split('-')[2]);
					SetTarget(value3, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0")]);
				}

				// MS and XS additionally get selection data, true/false flags, dimensions and
				// per-band attenuation values.
				if (new string[] { "MS", "XS" }.Contains(target.OrderCode.SerieAlias))
				{
					string value;
					double value4;
					string value5;
					double value6;
					string value7;
					double value8;
					string value9;

					double value10, value11, value12, value13, value14, value15, value16, value17;


					// Each selection value is optional: a missing _SelectionData,
					// _ProductSelectionData or individual element only skips those writes.
					XElement rootElement = sourceXmlDocument.Elements().FirstOrDefault();
					XElement selectionData = GetSubElementByName(rootElement, "_SelectionData");
					if (selectionData != null)
					{
						XElement productSelectionData = GetSubElementByName(selectionData, "_ProductSelectionData");
						if (productSelectionData != null)
						{
							XElement airVelocity = GetSubElementByName(productSelectionData, "_AirVelocity");
							if (airVelocity != null)
							{
								var airVelocityProp = airVelocity.Elements().Where(element => (element.Name.LocalName == "_Value"));
								var airVelocityValue = this.GetDoubleValue(airVelocityProp.FirstOrDefault());
								SetTarget(airVelocityValue, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("8038315A-40D1-4D9C-B52B-EE4172939851")]);
							}

							XElement soundPowerLevel = GetSubElementByName(productSelectionData, "_SoundPowerLevel");
							if (soundPowerLevel != null)
							{
								var soundPowerLevelProp = soundPowerLevel.Elements().Where(element => (element.Name.LocalName == "_Value"));
								var soundPowerLevelValue = this.GetDoubleValue(soundPowerLevelProp.FirstOrDefault());
								SetTarget(soundPowerLevelValue, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("81B1F7C9-FCA8-4873-8D8A-1A5090188CB4")]);
							}

							XElement airPressureDrop = GetSubElementByName(productSelectionData, "_AirPressureDrop");
							if (airPressureDrop != null)
							{
								var airPressureDropProp = airPressureDrop.Elements().Where(element => (element.Name.LocalName == "_Value"));
								var airPressureDropValue = this.GetDoubleValue(airPressureDropProp.FirstOrDefault());
								SetTarget(airPressureDropValue, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("2B28D77B-47F4-48A3-B050-9A14472A25DD")]);
							}
						}
					}

					// set specify whole octave band (true or false)
					value = this.GetStringValue(sourceXmlDocument, "_SpecifyWholeOctaveBand");
					// Only the exact string "true" maps to 1; "True" or any other text maps to 0.
					SetTarget(value.Equals("true") ? 1 : 0, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("B32E935E-C349-400D-B2D2-0F743FC36374")]);

					// set volume flow in m3/h
					value4 = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
					SetTarget(value4, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("2A014BB0-8C2A-47FD-A768-18DC1B1ECD27")]);

					//set width in mm
					value6 = GetDoubleValue(sourceXmlDocument, "_WidthMax", "_Value");
					SetTarget(value6, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("C9DBFA1D-35A2-4A5F-A18B-EB254666A58E")]);

					//set width true or false
					value5 = this.GetStringValue(sourceXmlDocument, "_WidthIsFixed");
					SetTarget(value5.Equals("true") ? 1 : 0, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("39794CB1-801F-4AE2-9E06-EEA9F9B5AA6A")]);

					//set height in mm
					value8 = GetDoubleValue(sourceXmlDocument, "_HeightMax", "_Value");
					SetTarget(value8, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("02D7FD9D-8DE8-4D19-9D65-62367AA13833")]);

					//set height true or false
					value7 = this.GetStringValue(sourceXmlDocument, "_HeightIsFixed");
					SetTarget(value7.Equals("true") ? 1 : 0, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("3DDD43E6-B9A1-4685-BD35-C99BD6C3506C")]);

					//set length in mm
					value10 = GetDoubleValue(sourceXmlDocument, "_LengthMax", "_Value");
					SetTarget(value10, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23")]);

					//set length true or false
					value9 = this.GetStringValue(sourceXmlDocument, "_LengthIsFixed");
					SetTarget(value9.Equals("true") ? 1 : 0, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5")]);

					//set value at 63 Hz in dB
					value11 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt63Hz", "_Value");
					SetTarget(value11, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1CA9BF3A-FC4B-4E72-B4E3-445A3B06E566")]);

					//set value at 125 Hz in dB
					value12 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt125Hz", "_Value");
					SetTarget(value12, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("B38B48B7-C243-46A7-A5C7-1322459F0D3C")]);

					//set value at 250 Hz in dB
					value13 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt250Hz", "_Value");
					SetTarget(value13, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("87CA3A1C-4DA1-4AA4-A35F-45BE88067922")]);

					//set value at 500 Hz in dB
					value14 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt500Hz", "_Value");
					SetTarget(value14, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("A3076319-51C1-4719-8F27-7DE2B2211A8B")]);

					//set value at 1000 Hz in dB
					value15 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt1kHz", "_Value");
					SetTarget(value15, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("A6152354-3C74-4BB8-968D-58D42413B283")]);

					//set value at 2000 Hz in dB
					value16 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt2kHz", "_Value");
					SetTarget(value16, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("E5B03053-B26B-4797-9E60-68445B98924F")]);

					//set value at 4000 Hz in dB
					value17 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt4kHz", "_Value");
					SetTarget(value17, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("23611EC5-04D9-4D86-A1C2-6374AA16F864")]);

					//set value at 8000 Hz in dB
					double value18 = GetDoubleValue(sourceXmlDocument, "_AttenuationAt8kHz", "_Value");
					SetTarget(value18, clsUnits.eUnit.e49, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("93CD44E7-4F28-41B7-B930-3C2682CDC3C0")]);

				}

			}
			catch (Exception ex)
			{
				Log.Error(ex);
			}

			target.Business.SetCalculationState(Business.Product.Objects.CalculationState.AllowCalculation);
		}


		protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
		{
			// Tries the helpers in order and strips the first series name that prefixes the code;
			// if none does, the code comes back unchanged. Replace removes every occurrence of the
			// name, not only the leading one.
			string serie = string.Empty;
			foreach (IConverterHelper converterHelper in ConverterHelpers)
			{
				serie = converterHelper.GetSerieName(origOC);
				if (sourceOrdercode.StartsWith(serie))
				{
					sourceOrdercode = sourceOrdercode.Replace(serie, string.Empty);
					break;
				}
			}
			return sourceOrdercode;
		}



		protected List<string> GetStringArray(XDocument doc, params string[] nodeNames)
		{
			// Each name in nodeNames narrows the search: the first descendant with that local name
			// is found under the previous match, starting at the root. The values of that
			// element's child nodes are returned in order, and each child is cast to XElement, so
			// a text child throws InvalidCastException.
			XElement element = doc.Root;
			var result = new List<string>();
			foreach (string nodeName in nodeNames)
			{
				element = element.Descendants().Where(e => e.Name.LocalName == nodeName).FirstOrDefault();
			}

			foreach (XNode node in element.Nodes())
			{
				result.Add(((XElement)node).Value);
			}
			return result;
		}
	}
}
