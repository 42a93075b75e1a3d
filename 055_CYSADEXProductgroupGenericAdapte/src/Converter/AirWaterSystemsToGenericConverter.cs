/*
 * Converts one legacy project position, read from its XML export, into a generic air-water
 * product. First it finds the target series through the registered helpers and rebuilds the
 * original order code. It then copies quantity, volume flow, distances, temperatures and the
 * calculation strategy into technical properties, each looked up by a fixed GUID.
 * ConvertProjectItem drives the flow: it calls UpdateTargetOrdercode and then RetrieveDataObject,
 * and records a conversion event when the resulting order code differs from the original.
 * SetTarget converts through _CurrentMetric, which RetrieveDataObject builds from the settings
 * service before its first write.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using Tools.Interchange;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	/// <summary>
	/// Plugs AirWaterSystemsConverterHelper into the legacy-to-generic conversion and maps the
	/// legacy XML fields of these series to generic technical properties.
	/// </summary>
	public class AirWaterSystemsToGenericConverter : LegacyToGenericConverterBase
	{
		/// <summary>
		/// Unit system that SetTarget converts through. It is rebuilt from GetCurrentMetric at the
		/// start of every RetrieveDataObject call, so SetTarget needs that call to have run first.
		/// </summary>
		private clsUnits _CurrentMetric;

		/// <summary>
		/// Helpers registered here are consulted by GetTargetSerieId and GetOrigSerie in the order
		/// they were added.
		/// </summary>
		public AirWaterSystemsToGenericConverter() //alle weiteren ConverterHelper hier anmelden
    {
			ConverterHelpers.Add(new AirWaterSystemsConverterHelper());
		}

		protected override int GetTargetSerieId(string sourceOrdercode)
		{
			// Stays -1 when no helper recognises the order code, and that is what the caller gets
			// back.
			int result = -1;
			string seriename;
			foreach (var helper in ConverterHelpers)
			{
				// The first helper that recognises the code decides, and the loop stops. Its
				// series name is then turned into an id by GetSerieIdBySerie.
				if (helper.TryGetSerieNameBySerie(sourceOrdercode, out seriename))
				{
					result = GetSerieIdBySerie(seriename);
					break;
				}
			}

			return result;
		}

		protected override string GetOrigSerie(string sourceOrdercode)
		{
			// The result is either a non-empty series name or a NotSupportedException. Helpers are
			// asked first, and the first match wins.
			var origserie = String.Empty;
			var longseriename = string.Empty;
			foreach (var helper in ConverterHelpers)
			{
				if (helper.TryGetOrigSerieBySerie(sourceOrdercode, out longseriename))
				{
					origserie = longseriename;
					break;
				}
			}

			// The OrigSerie fallback is used only when no helper matched and a current series is
			// set. If OrigSerie is itself empty, the check below still throws.
			if (origserie == String.Empty && !string.IsNullOrEmpty(CurrentSerie))
			{
				origserie = OrigSerie;
			}

			if (origserie == String.Empty)
			{
				throw new NotSupportedException();
			}

			return origserie;
		}

		protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
		{
			// Casts to GenericProductData to pick the typed overload; a non-null target of any
			// other type throws InvalidCastException.
			ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
		}

		protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
		{
			// Services are resolved on every call rather than cached in fields.
			var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
			var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
			// The target stays in the Converting state until after RetrieveDataObject and is reset
			// to Project below. RetrieveDataObject sets and resets the same states itself.
			target.Business.SetCalculationState(CalculationState.Converting);
			var projectItem = projectService.GetDataById<IData>(item.Id);
			// _origOrderCode is rebuilt only when the project item is generic data or carries the
			// one listed alias. For any other item it is dropped to null.
			if (_origOrderCode != null)
			{
				if (projectItem is GenericProductData ||
				  _origOrderCode.SerieAlias.Equals("DID600B-L"))
				{
					var oriseriename = OrigSerie;
					// Fetches a fresh order code for the original series. It then copies into it,
					// option by option, the current signature held by _origOrderCode for the same
					// part and option key.
					var cleartoorig = OCService.GetInstance().GetOrdercode(oriseriename, true, true, false);
					foreach (var cleartoOrigPart in cleartoorig.GetParts())
					{
						foreach (var cleartoOrigOption in cleartoorig.GetPart(cleartoOrigPart.Key).GetOptions())
						{
							var currentSignKey = _origOrderCode.GetPart(cleartoOrigPart.Key).GetOption(cleartoOrigOption.Key).CurrentSignature.SignaturKey;
							// A DYNAMIC key is extended with the option's presentation and set as
							// a signature value. For example, presentation 250 gives the key
							// DYNAMIC250. Any other option is selected directly by its signature
							// key.
							if (currentSignKey == "DYNAMIC")
							{
								currentSignKey = $"DYNAMIC{_origOrderCode.GetPart(cleartoOrigPart.Key).GetOption(cleartoOrigOption.Key).CurrentSignature.Presentation}";
								cleartoorig.GetPart(cleartoOrigPart.Key).GetOption(cleartoOrigOption.Key).SetCurrentSignatureValue(currentSignKey, true);
							}
							else
							{
								cleartoorig.GetPart(cleartoOrigPart.Key).GetOption(cleartoOrigOption.Key).SetCurrent(currentSignKey);
							}
						}
					}
					// Later steps see the original series with the option selection copied from
					// the previous code.
					_origOrderCode = cleartoorig;
				}
				else
				{
					_origOrderCode = null;
				}
			}
			string origOrdercode;
			// converted tells whether the order code could be updated; the value decides which
			// event, if any, is recorded below.
			bool converted = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out origOrdercode);

			//Übernahme der Werte
			RetrieveDataObject(target.Business, sourceXmlDocument, ref target);

			// Set back to Project only after the values have been written.
			target.Business.SetCalculationState(CalculationState.Project);

			var curOrimintransOrType = string.Empty;
			// Events are recorded only outside multiple-version conversion, and only when the
			// original and new order codes differ. A successful conversion gives a
			// converted-with-different-order-code event. A failed one gives a
			// could-not-be-converted event with a translated removal notice. Equal codes record
			// nothing.
			if (converted && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
			{
				//Konvertierung und original Bestellschlüssel ungleich vom Konvertierten
				souvenirBag.Add(new ConversionEvent
				{
					eventType = ConversionEventType.PositionsConvertedWithDifferentsOrdercodeConverted,
					id = item.Id,
					title = ((ProductItem)item).Title,
					originalOrdercode = OrigOrderCode,
					convertedOrdercode = target.OrderCode.CurrentPresentation,
					message = curOrimintransOrType
				});
			}
			else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
			{
				//Konvertierung und original Bestellschlüssel sind nicht mehr konvertierbar es wird an dieser Position eine Fehlermeldung ausgegeben und die Position wird entfernt
				souvenirBag.Add(new ConversionEvent
				{
					eventType = ConversionEventType.PositionCouldNotBeConverted,
					id = item.Id,
					title = ((ProductItem)item).Title,
					originalOrdercode = sourceOrdercode,
					convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
					message = curOrimintransOrType
				});
			}
			// Returns the final order code to the caller through the ref parameter, whether or not
			// the conversion succeeded.
			sourceOrdercode = target.OrderCode.CurrentPresentation;
		}

		/// <summary>
		/// Values are read first and written in a second step, because the special series stores
		/// operation, strategy and temperatures under different element names. Any exception ends
		/// the copying at that point: properties already written keep their values, and the state
		/// is still returned to Project. Unlike the distances, the temperature, humidity and
		/// suction-difference writes have no NaN guard. ConvertProjectItem passes target.Business
		/// as targetProduct, so both name the same product there.
		/// </summary>
		protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target)
		{
			target.Business.SetCalculationState(CalculationState.Converting);

			try
			{
				// Must be built before the first SetTarget below, because SetTarget converts every
				// value through it.
				_CurrentMetric = new clsUnits(GetCurrentMetric());

				var volumeFlow = Double.NaN;
				// The single listed series reads quantity and primary volume flow from different
				// elements than all others. The quantity is truncated to int, so 2.9 becomes 2.
				if ((new string[] { "DID614" }).Contains(target.Code.DisplaySerie))
				{
					//Menge & Volumenstrom
					target.Quantity = (int)GetDoubleValue(sourceXmlDocument, new[] { "Quantity" });
					volumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_PrimaryAirVolumeFlow", "_Value" });
				}
				else
				{
					//Menge & Volumenstrom
					target.Quantity = (int)GetDoubleValue(sourceXmlDocument, new[] { "_Quantity" });
					volumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_Volumeflow", "_Value" });
				}

				//Volumenstrom
				if ((new string[] { "DID614",
														"DID632",
														"DID642",
														"DID312",
														"DID300B",
														"DID604",
														"DID632",
														"DID-R",
														"DID-E2",
														"DID600B-L",
														"IDH",
														"QLI",
														"BID"}).Contains(target.Code.DisplaySerie))
				{
					//Volumenstrom (DiD614, DiD632, DiD642, DiD312, DiD300B, DiD604, DiD-R, DiD-E2, DiD600B-L, IDH, QLI, BID)
					SetTarget(volumeFlow, clsUnits.eUnit.VolumenstromLperSec, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4719ed75-bd93-4285-9e53-d33e39b239e8")]);

				}
				else
				{
					//Volumenstrom (übrige Serien)
					SetTarget(volumeFlow, clsUnits.eUnit.VolumenstromLperSec, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
				}

				//Edelstahlanemnschembox (NiroBox)
				//Abstand A
				var distanceA = GetDoubleValue(sourceXmlDocument, new[] { "_DistanceA", "_Value" });
				// A distance that reads as NaN leaves its property untouched. H1 and X use the
				// same guard.
				if (!Double.IsNaN(distanceA))
				{
					SetTarget(distanceA, clsUnits.eUnit.mm, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);
				}
				//Abstand H1
				var distanceH1 = GetDoubleValue(sourceXmlDocument, new[] { "_DistanceH1", "_Value" });
				if (!Double.IsNaN(distanceH1))
				{
					// For the series in this list, H1 goes to a different property with 1.8 mm
					// added: 50 mm in the source becomes 51.8 mm. Other series write it unchanged.
					if ((new string[] { "DID614",
															"DID632",
															"DID642",
															"DID312",
															"DID300B",
															"DID604",
															"DID632",
															"DID-R",
															"DID-E2",
															"DID600B-L" }).Contains(target.Code.DisplaySerie))
					{
						//Abstand H (DiD614, DiD632, DiD642, DiD312, DiD300B, DiD604, DiD-R, DiD-E2, DiD600B-L)
						//Corrigire since it was not taken over as is
						SetTarget(distanceH1+ 1.8 , clsUnits.eUnit.mm, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("b45fc9f3-f000-4e40-a392-c0e7395ba090")]);
					}
					else
					{
						//Abstand H (übrige Serien)
						SetTarget(distanceH1, clsUnits.eUnit.mm, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);
					}
				}
				//Abstand X
				var distanceX = GetDoubleValue(sourceXmlDocument, new[] { "_DistanceX", "_Value" });
				if (!Double.IsNaN(distanceX))
				{
					SetTarget(distanceX, clsUnits.eUnit.mm, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);
				}

				// A field that the chosen branch does not read keeps its default of NaN or an
				// empty string. For example, the suction air difference is never read for the
				// special series.
				var operation = string.Empty;
				var strategy = string.Empty;
				var curHumidity = Double.NaN;
				var curDeltaT = Double.NaN;
				var curWaterTemp = Double.NaN;
				var curAirTemp = Double.NaN;
				var curAirTempRed = Double.NaN;
				var curWaterVolumeFlow = Double.NaN;
				var curSuctionAirDist = Double.NaN;
				//Umschalten Kühlung/Heizung und 
				//Read data in one if-else-structure, perform setting of data within the next, since AshExports create some confusion
				if((new string[] { "DID614" }).Contains(target.Code.DisplaySerie))
				{
					//Sonderfall DiD614 ...
					//ReadStrategy - Checking V-Twater (VolumeFlowWaterConst) or ΔT-Twater (DeltaTWaterConst)
					if (GetStringValue(sourceXmlDocument, new[] { "_operation" }) == "C")
					{
						// Only the flag C means Cooling; any other flag, including a missing one,
						// falls into the Heating branch. The operation names match those read by
						// the regular branch, so the shared setting code below serves both.
						operation = "Cooling";
						strategy = GetStringValue(sourceXmlDocument, new[] { "_Strategy" });
						curWaterTemp = GetDoubleValue(sourceXmlDocument, new[] { "_WaterSupplyTemperatureCooling", "_Value" });
						curAirTemp = GetDoubleValue(sourceXmlDocument, new[] { "_PrimaryAirTemperatureCooling", "_Value" });
						curAirTempRed = GetDoubleValue(sourceXmlDocument, new[] { "_ReferenceTemperatureCooling", "_Value" });
						curWaterVolumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_WaterVolumeFlowCooling", "_Value" });
						curHumidity = GetDoubleValue(sourceXmlDocument, new[] { "_RelativeHumidityCooling", "_Value" });
						curDeltaT = GetDoubleValue(sourceXmlDocument, new[] { "_DeltaTWaterCooling", "_Value" });
					}
					else
					{
						operation = "Heating";
						strategy = GetStringValue(sourceXmlDocument, new[] { "_Strategy" });
						curWaterTemp = GetDoubleValue(sourceXmlDocument, new[] { "_WaterSupplyTemperatureHeating", "_Value" });
						curAirTemp = GetDoubleValue(sourceXmlDocument, new[] { "_PrimaryAirTemperatureHeating", "_Value" });
						curAirTempRed = GetDoubleValue(sourceXmlDocument, new[] { "_ReferenceTemperatureHeating", "_Value" });
						curWaterVolumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_WaterVolumeFlowHeating", "_Value" });
						curHumidity = GetDoubleValue(sourceXmlDocument, new[] { "_RelativeHumidityHeating", "_Value" });
						curDeltaT = GetDoubleValue(sourceXmlDocument, new[] { "_DeltaTWaterHeating", "_Value" });
					}
				}
				else
				{
					//Regular scenario, map data(DiD300B, DiD1000iD, DiD1000_L, DiD2000, DiDE-2, DiD-R, DiD312, DiD604, DiD632, DiD614, DiD642, QID, QIDH, BID, DiD600B_L is equal )
					operation = GetStringValue(sourceXmlDocument, new[] { "_OperationID" });
					strategy = GetStringValue(sourceXmlDocument, new[] { "_StrategyID" });
					curHumidity = GetDoubleValue(sourceXmlDocument, new[] { "_Humidity", "_Value" });

					// Any operation other than exactly Cooling reads the heating fields, including
					// CoolingHeating and an empty value.
					if (operation.Equals("Cooling"))
					{
						curWaterTemp = GetDoubleValue(sourceXmlDocument, new[] { "_WaterTemperaturePrim_Cool", "_Value" });
						curAirTemp = GetDoubleValue(sourceXmlDocument, new[] { "_AirTemperaturePrim_Cool", "_Value" });
						curDeltaT = GetDoubleValue(sourceXmlDocument, new[] { "_WaterTemperatureDiff_Cool", "_Value" });
						curAirTempRed = GetDoubleValue(sourceXmlDocument, new[] { "_AirTemperatureRoom_Cool", "_Value" });
						curWaterVolumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_WaterVolumeFlow_Cool", "_Value" });
						curSuctionAirDist = GetDoubleValue(sourceXmlDocument, new[] { "_AnsaugtempdiffCool", "_Value" });
					}
					else
					{
						curWaterTemp = GetDoubleValue(sourceXmlDocument, new[] { "_WaterTemperaturePrim_Heat", "_Value" });
						curAirTemp = GetDoubleValue(sourceXmlDocument, new[] { "_AirTemperaturePrim_Heat", "_Value" });
						curDeltaT = GetDoubleValue(sourceXmlDocument, new[] { "_WaterTemperatureDiff_Heat", "_Value" });
						curAirTempRed = GetDoubleValue(sourceXmlDocument, new[] { "_AirTemperatureRoom_Heat", "_Value" });
						curWaterVolumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_WaterVolumeFlow_Heat", "_Value" });
						curSuctionAirDist = GetDoubleValue(sourceXmlDocument, new[] { "_AnsaugtempdiffHeat", "_Value" });
					}
				}

				//Setting extracted data
				//Beide (DiD614, DiD1000, DiD1000-L, DiD2000, DiD-E2, DiD-R, DiD312, DiD604, DiD632, QID, QIDH, BID) Worth mentioning: DiD600 has no humidity
				if(operation.Equals("Cooling"))
				{
					//Cooling-Setting
					//Wassereintrittstemp.
					SetTarget(curWaterTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("af51d4e3-ede3-4fe3-9741-d9b9492bb114")]);
					//Primärlufttemperatur
					SetTarget(curAirTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("365b3561-f7f9-41ed-a706-87a7f6daf42e")]);
					//Raumlufttemp.
					SetTarget(curAirTempRed, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);
					//Relative Raumluftfeuchte
					SetTarget(curHumidity, clsUnits.eUnit.percentRel, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("a17af108-f9b4-4023-9045-53025c1e685a")]);
					//Wasservolumenstrom
					SetTarget(curWaterVolumeFlow, clsUnits.eUnit.VolumenstromLperH, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("c713cd25-3a5f-44f9-9d50-c084ee12b6ac")]);
				}
				else
				{
					//Heizung-Setting
					//Wassereintrittstemp.
					SetTarget(curWaterTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("0d329587-257e-41cb-be35-fedd77c51d26")]);
					//Primärlufttemperatur
					SetTarget(curAirTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("0bd8d788-0e27-4ff3-a3df-30f158f32424")]);
					//Raumlufttemp.
					SetTarget(curAirTempRed, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("256bbd8f-d59f-4fd5-acc7-192e0213bbd7")]);
				}
				//Sowohl Heizen als auch Kühlen parallel ist: Ansaugtemp ist von den Produkten unteschiedlich zu adressieren (wird mapping) wird nicht unterstützt, da jede System ein eigenes Produkt ist
				//Ansaugtemperaturüberschuss
				SetTarget(curSuctionAirDist, clsUnits.eUnit.kelvin, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("5a659a35-3581-4b3a-b23b-58752b064e47")]);

				// The strategy decides which derived value is written and which StrategyId is
				// chosen. Both spellings of each strategy name are accepted. An unknown strategy,
				// or a series without a case, leaves StrategyId as it was.
				if (operation == "Cooling")
				{
					if (strategy == "V_WaterConst" ||
							strategy == "VolumeFlowWaterConst")
					{
						// Writes the same property, with the same value, as the cooling block
						// above.
						SetTarget(curWaterVolumeFlow, clsUnits.eUnit.VolumenstromLperH, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("c713cd25-3a5f-44f9-9d50-c084ee12b6ac")]);

						switch (target.Code.DisplaySerie)
						{
							//Serie-Alias (Sekundärnummer aufgenommen) -> GenericAirWaterSystem
							case "DID-R":
							case "DID312":
							case "DID604":
							case "DID632":
							case "DID600B-L":
								// Series grouped on these cases share one strategy id. Every
								// operation and strategy combination has its own set of ids.
								target.Business.StrategyId = Guid.Parse("b8c603e3-3408-4748-b5d2-62118f3bdd65");
								break;
							case "DID614":
								target.Business.StrategyId = Guid.Parse("a45251bc-9331-4d28-bb15-4d69b2c545a3");
								break;
							case "DID642":
								target.Business.StrategyId = Guid.Parse("9a3ab8fb-dc72-40ce-bb23-5e86bfa89785");
								break;
							case "IDH":
							case "QLI":
								target.Business.StrategyId = Guid.Parse("90cfcf3a-a3e6-440b-93c5-e67608d3ad41");
								break;
							case "BID":
								target.Business.StrategyId = Guid.Parse("959e29cf-7ffb-4d62-a059-90dc8a831776");
								break;
						}
					}
					else if (strategy == "dT_WaterConst" ||
								strategy == "DeltaTWaterConst")
					{
						// The derived temperature is the supply temperature plus the difference:
						// 16 °C with a 2 K difference gives 18 °C. If either value is NaN, the sum
						// is NaN.
						SetTarget(curDeltaT + curWaterTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("8b7403e5-8cd3-4fb4-b8cb-e33a56ebc51e")]);

						switch (target.Code.DisplaySerie)
						{
							//Serie-Alias (Sekundärnummer aufgenommen) -> GenericAirWaterSystem
							case "DID-R":
							case "DID312":
							case "DID604":
							case "DID632":
							case "DID600B-L":
								target.Business.StrategyId = Guid.Parse("c3ec5379-f470-489a-8283-103591b985b5");
								break;
							case "DID614":
								target.Business.StrategyId = Guid.Parse("9b65475b-3779-45bd-b31c-28d76b3a6b2d");
								break;
							case "DID642":
								target.Business.StrategyId = Guid.Parse("538b2d1a-15ce-4822-a3eb-48dd542dd0a4");
								break;
							case "IDH":
							case "QLI":
								target.Business.StrategyId = Guid.Parse("cc04b54e-b955-4eba-982d-f89af700cdfe");
								break;
							case "BID":
								target.Business.StrategyId = Guid.Parse("89a7c703-d431-4eb1-9d86-605b18584265");
								break;
						}
					}
				}

				// CoolingHeating follows the heating strategy path here. The property block above
				// also wrote heating properties for it, since that block only singles out exactly
				// Cooling.
				if (operation == "Heating" 
					||operation == "CoolingHeating")
				{
					if (strategy == "V_WaterConst" ||
						strategy == "VolumeFlowWaterConst")
					{
						// Heating writes the water volume flow into its own property, separate
						// from the cooling one.
						SetTarget(curWaterVolumeFlow, clsUnits.eUnit.VolumenstromLperH, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4d60457c-2b18-4ad6-ab6d-44a47ddc2c73")]);

						switch (target.Code.DisplaySerie)
						{
							//Serie-Alias (Sekundärnummer aufgenommen) -> GenericAirWaterSystem
							case "DID-R":
							case "DID312":
							case "DID604":
							case "DID632":
							case "DID600B-L":
								target.Business.StrategyId = Guid.Parse("b58928a6-82b1-4795-bf28-bcb0a8c98986");
								break;
							case "DID614":
								target.Business.StrategyId = Guid.Parse("deffb747-4e7c-48e8-91b0-071ef182f699");
								break;
							case "DID642":
								target.Business.StrategyId = Guid.Parse("dadff936-591b-4108-b109-9f0999927ac2");
								break;
							case "IDH":
							case "QLI":
								target.Business.StrategyId = Guid.Parse("e5ec3a50-93d5-4ba1-812f-e839d5fa2eb1");
								break;
							case "BID":
								target.Business.StrategyId = Guid.Parse("f8fa0ac9-5b37-4425-bb12-6de5fc5cb360");
								break;
						}
					}
					else if (strategy == "dT_WaterConst" ||
								strategy == "DeltaTWaterConst")
					{
						// Same summation as for cooling, written to the heating target property.
						SetTarget(curDeltaT + curWaterTemp, clsUnits.eUnit.Celsius, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("b3f0b9be-fb76-4b3b-8690-72c38ca015f1")]);

						switch (target.Code.DisplaySerie)
						{
							//Serie-Alias (Sekundärnummer aufgenommen) -> GenericAirWaterSystem
							case "DID-R":
							case "DID312":
							case "DID604":
							case "DID632":
							case "DID600B-L":
								target.Business.StrategyId = Guid.Parse("9eb45161-df2a-45f7-94b6-02db542d46ae");
								break;
							case "DID614":
								target.Business.StrategyId = Guid.Parse("ccef8a2a-e7aa-40ae-a42f-59f349fac591");
								break;
							case "DID642":
								target.Business.StrategyId = Guid.Parse("7743764f-97aa-44a0-8a7b-1d8ec91fa333");
								break;
							case "IDH":
							case "QLI":
								target.Business.StrategyId = Guid.Parse("4129f380-1477-4b94-8631-ea52cf73d5b7");
								break;
							case "BID":
								target.Business.StrategyId = Guid.Parse("81c4d1fc-3ed9-421f-9b54-0e50a83fba60");
								break;
						}
					}
				}
			}
			catch (Exception)
			{
			}

			// Reached both after a complete copy and after an exception was caught.
			target.Business.SetCalculationState(CalculationState.Project);
		}

		/// <summary>
		/// Stores the raw value without conversion, and sets the property's unit to the unit parsed
		/// from sourceUnit by UnitsHelper.
		/// </summary>
		protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
		{
			TechnicalProperty tp = (TechnicalProperty)targetProperty;

			PhysicalMeasure.Unit whatWeNeed = UnitsHelper.CreateUnitFromString(sourceUnit);

			tp.Unit = whatWeNeed.UnitString();
			tp.Value = sourceValue;
		}

		/// <summary>
		/// Converts the value through _CurrentMetric from the given source unit and stores the
		/// result. The property's unit string is left as it is. The target must be a
		/// TechnicalProperty instance, or the cast throws.
		/// </summary>
		public override void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
		{
			((TechnicalProperty)targetProperty).Value = _CurrentMetric.Value(sourceValue, sourceUnit);
		}

		protected string GetCurrentMetric()
		{
			// Any failure while resolving the service or reading the settings returns the fixed
			// fallback shortcut instead of propagating.
			try
			{
				ISettingsService service = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISettingsService>();
				SettingsUnitsData data = service.GetUnsavedSettings<SettingsUnitsData>(null);
				return data.SystemOfUnitsShortCut;
			}
			catch (Exception)
			{
				return "DE_lps";
			}
		}

		protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
		{
			// The precharacter is taken from the first option of part 01, so that part needs at
			// least one option.
			var precharater = origOC.GetPart("01").GetOptions()[0].PreCharacter;
			var deAddition = string.Empty;
			// The first series is matched by SerieAlias and the other two by Serie. For those
			// series, the removed prefix gains DE followed by the precharacter.
			if (origOC.SerieAlias == "DID312" ||
					origOC.Serie == "DID604" ||
					origOC.Serie == "DID632")
			{
				deAddition = $"DE{precharater}";
			}
			// With alias A, precharacter '-' and a listed series, A-DE- is removed; otherwise only
			// A- is removed. string.Replace removes every occurrence, not just the leading one.
			sourceOrdercode = sourceOrdercode.Replace(origOC.SerieAlias + precharater + deAddition, string.Empty);
			return sourceOrdercode;
		}
	}
}
