/*
 * Builds diffuser arrangement results for one product from the wizard's room data. Arrangements
 * runs PreValidation first. SchemePattern then picks one of four pattern configurators, and
 * GenerateProductPlacements collects its schemes sorted by width positions. Each scheme is written
 * into a single cloned product wrapper by SetSchemeProductProperties, and ValidateProduct then
 * checks the product's values against the flow limits and comfort targets. Each accepted scheme is
 * paired with a RoomWizardResult from WizardResult and gathered in a ConcurrentBag. Progress text
 * goes out through OnNextPatternMessage, and a static counter numbers results across all
 * instances.
 */
using CYSADEX.Business.Product;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Product.Models;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.Arrangements
{
	public class ArrangementService
	{
		/// <summary>
		/// Raised by NotifyMessage once per scheme with the order code followed by the grid size,
		/// such as ": [2x3]" for 2 width and 3 length positions; with no subscribers nothing is
		/// raised.
		/// </summary>
		public event EventHandler<string> OnNextPatternMessage;

		/// <summary>
		/// Room, arrangement, product selection and comfort data that every step reads; set by the
		/// constructor.
		/// </summary>
		protected RoomWizardDataBase WizardData;

		/// <summary>
		/// The program's product factory, which the calls below name as ProductFactory.
		/// </summary>
		protected static IProductFactory ProductFactory => CommonServiceLocator.ServiceLocator.Current.GetInstance<IProductFactory>();
		
		public ArrangementService(
			RoomWizardDataBase wizardData) 
		{
			WizardData = wizardData;
		}

		/// <summary>
		/// Collects the schemes of the pattern configuration, ordered by their width positions.
		/// </summary>
		/// <param name="patternConfiguration"></param>
		/// <returns></returns>
		protected virtual List<Scheme> GenerateProductPlacements(PatternConfiguration patternConfiguration)
		{
			// NextScheme is enumerated to the end here, so a configurator that yields nothing
			// gives an empty list.
			List<Scheme> schemes = new List<Scheme>();
			foreach (var scheme in patternConfiguration.NextScheme())
			{
				schemes.Add(scheme);
			}

			// OrderBy is stable, so schemes with equal WidthPositions keep the order NextScheme
			// produced them in.
			schemes = schemes.OrderBy(scheme => scheme.WidthPositions).ToList();
			
			return schemes;
		}
		
		/// <summary>
		/// Generates the different patterns in which the product can be placed.
		/// </summary>
		/// <param name="product"></param>
		/// <returns></returns>
		public virtual PatternConfiguration SchemePattern(ProductWrapper product)
		{
			PatternConfiguration patternConfiguration;
			// The automatic flag and the raster type together pick one of four configurators; any
			// raster type other than NoRaster gets the grid variant.
			if (WizardData.ArrangementData.AutomaticalArrangement)
			{
				if (WizardData.RasterData.Type != eRaster.NoRaster)
				{
					patternConfiguration = new AutomaticGridPatternConfiguration(WizardData, product);
				}
				else
				{
					patternConfiguration = new AutomaticPatternConfiguration(WizardData, product);
				}
			}
			else
			{
				if (WizardData.RasterData.Type != eRaster.NoRaster)
				{
					patternConfiguration = new ManualGridPatternConfiguration(
						WizardData,
						product);
				}
				else
				{
					patternConfiguration = new ManualPatternConfiguration(WizardData, product);
				}
			}
			
			return patternConfiguration;
		}
		
		protected double Minimum(params double[] values)
		{
			return values.Min();
		}

		/// <summary>
		/// Zeros are dropped before taking the minimum, so (0, 2.5) gives 2.5; if every value is
		/// zero the array is empty and Enumerable.Min throws InvalidOperationException.
		/// </summary>
		protected double MinimumNonZero(params double[] values)
		{
			return Minimum(values.Where(v => v != 0).ToArray());
		}
		
		/// <summary>
		/// Validate Product in a way that the minimum and maximum values are taken, as well as LW and VL, VH1 > Target
		/// </summary>
		/// <param name="value"></param>
		/// <param name="product"></param>
		/// <param name="patternScheme"></param>
		/// <returns></returns>
		protected virtual bool ValidateProduct(double value, ProductWrapper product, Scheme patternScheme)
		{
			double minValue = product.VolumeflowProperty.ValueMin;
			double maxValue = product.VolumeflowProperty.ValueMax;

			// In metric mode the product limits are divided by 3.6, the inverse of the factor
			// SetSchemeProductProperties multiplies the product's flow by, so the limits are
			// compared with the wizard's unconverted total flow.
			if (product.IsMetricSystem)
			{
				minValue /= 3.6;
				maxValue /= 3.6;
			}
			
			// Per-diffuser flow is the total divided by the grid count: 0.6 over a 2x3 scheme
			// gives 0.1 each, which must lie within min and max, both inclusive.
			if (value / (patternScheme.WidthPositions * patternScheme.LengthPositions) > maxValue)
			{
				return false;
			}

			if (value / (patternScheme.WidthPositions * patternScheme.LengthPositions) < minValue)
			{
				return false;
			}
			
			// NC < target
			if (product.LwA0DegProperty.Value > WizardData.ComfortCriteriaData.SoundPowerLevelTargetValue.Value)
			{
				return false;
			}

			// VH1 [10%] < target
			if (product.VH1Property.Value > WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value)
			{
				return false;
			}

			// VL [30%] < target
			if (product.VLProperty.Value > WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value * 3)
			{
				return false;
			}
			
			return true;
		}

		protected bool PreValidation(
			ProductConfigurationSettings settings, 
			ProductWrapper product)
		{
			// H1 is the room height minus 1.8, and a NaN minimum skips the check; height 3.0 gives
			// H1 1.2, which fails against a minimum of 1.5.
			if (!double.IsNaN(product.DistanceH1Property.ValueMin) &&
			    (WizardData.ProductSelectionData.Height.Value - 1.8) < product.DistanceH1Property.ValueMin)
			{
				return false;
			}
			
			// The null test must come first because the product may have no installation height
			// property; a NaN minimum also skips this check.
			if (product.InstallationHeightProperty != null && 
				!double.IsNaN(product.InstallationHeightProperty.ValueMin) &&
			    WizardData.ProductSelectionData.Height.Value < product.InstallationHeightProperty.ValueMin)
			{
				return false;
			}
			
			if (!(product.ConfigurationSettings.ValidOrderCodeCheck(product.Product.Ordercode)))
			{
				return false;
			}

			// The room width must hold the product's wall distance X on both sides: width 4 with X
			// 2.5 needs 5 and is rejected.
			if (WizardData.ArrangementData.Width.Value < 2 * product.DistanceXProperty.Value)
			{
				return false;
			}

			return true;
		}
		
		/// <summary>
		/// Writes one scheme's layout into the product wrapper attached to it, after reporting the
		/// scheme through NotifyMessage.
		/// </summary>
		private void SetSchemeProductProperties(Scheme patternScheme)
		{
			NotifyMessage($"{patternScheme.Product.Product.Ordercode.CurrentPresentation}: [{patternScheme.WidthPositions}x{patternScheme.LengthPositions}]");
				
			if (patternScheme.Product.SupportsStrategySwitch)
			{
				patternScheme.Product.SwitchRowsStrategy(patternScheme.WidthPositions);
			}
				
			// Inputs are written between deactivating and reactivating calculation;
			// ValidateProduct and WizardResult read VH1, VL and LwA only after
			// SetCalculationStateActivated has run.
			patternScheme.Product.SetCalculationStateDeactivated();
			
			// Flow per diffuser is first set from the total; in metric mode the next line replaces
			// it with total times 3.6, so 0.6 over 2x3 gives 0.1, or 0.36 in metric mode.
			patternScheme.Product.VolumeflowProperty.Value = WizardData.ProductSelectionData.AirVolumeFlow.Value / (patternScheme.WidthPositions * patternScheme.LengthPositions);
			if (patternScheme.Product.IsMetricSystem)
			{
				patternScheme.Product.VolumeflowProperty.Value = WizardData.ProductSelectionData.AirVolumeFlow.Value * 3.6 / (patternScheme.WidthPositions * patternScheme.LengthPositions);
			}
			
			// Both A and B should be non-zero, if one of the values is zero, something's wrong.
			patternScheme.Product.DistanceAProperty.Value = MinimumNonZero(patternScheme.DistanceA, patternScheme.DistanceB);
			// Products that can switch strategy get A and B separately, replacing the minimum set
			// just above.
			if (patternScheme.Product.SupportsStrategySwitch)
			{
				patternScheme.Product.DistanceAProperty.Value = patternScheme.DistanceA;
				patternScheme.Product.DistanceBProperty.Value = patternScheme.DistanceB;
			}
			
			// Often, H1 is the room height - human_height (1.8m).
			patternScheme.Product.DistanceH1Property.Value = WizardData.ProductSelectionData.Height.Value - 1.8;
			// Distance "all around" X is the smallest of the offsets to the walls.
			patternScheme.Product.DistanceXProperty.Value = Minimum(patternScheme.OffsetX1, patternScheme.OffsetX2, patternScheme.OffsetY1, patternScheme.OffsetY2);
			patternScheme.Product.DeltaTProperty.Value = WizardData.ComfortCriteriaData.DeltaT;
			patternScheme.Product.SetCalculationStateActivated();
		}

		/// <summary>
		/// Set properties of a reference
		/// </summary>
		/// <param name="wizardData"></param>
		/// <param name="patternScheme"></param>
		/// <returns></returns>
		protected virtual RoomWizardResult WizardResult(
			RoomWizardDataBase wizardData, 
			Scheme patternScheme)
		{
			IOrderCode ordercode = patternScheme.Product.Product.Ordercode;
			string ordercodePresentation2 = ordercode.CurrentPresentation;
			string ordercodeSerie = string.Empty;
			string ordercodeSlots = ordercode.GetPart(1).CurrentPresentation;
			string ordercodeSuffix = string.Empty;
			// GridRelevantSize is used below for both the diffuser length and the diffuser width.
			double diffuserLength = patternScheme.Product.GridRelevantSize;
			
			double vH1 = patternScheme.Product.VH1Property.Value;
			// Only the first element holds the product's VL; the others stay 0.0, and
			// SetDiffuserPosition compares against the second.
			double[] vL = new double[]{ patternScheme.Product.VLProperty.Value, 0.0, 0.0 };
			double deltaTH1 = patternScheme.Product.DeltaTh1Property.Value;
			double deltaV = patternScheme.Product.DeltaTLProperty.Value;

			RoomWizardResult oResult = new RoomWizardResult
			{
				Product = patternScheme.Product.Product,
				ProductData = patternScheme.Product.Product.Data.CloneDataContract(),
				DiffuserType = wizardData.ProductSelectionData.DiffuserType,
				
				RasterType = wizardData.ArrangementData.Raster.Type,
				RasterX = wizardData.ArrangementData.Raster.SizeX.Value,
				RasterY = wizardData.ArrangementData.Raster.SizeY.Value,
				RasterOffSetX = wizardData.ArrangementData.Raster.OffsetX.Value,
				RasterOffsetY = wizardData.ArrangementData.Raster.OffsetY.Value,
				
				RoomLength = wizardData.ArrangementData.Length.Value,
				RoomWidth = wizardData.ArrangementData.Width.Value,
				B = patternScheme.DistanceB,
				A = patternScheme.DistanceA,
				H1 = wizardData.ProductSelectionData.Height.Value - 1.8,
				Orientation = default(eOrientation),
				OutletType = eOutletType.All,
				QTY = $"{patternScheme.WidthPositions * patternScheme.LengthPositions} ({patternScheme.WidthPositions}x{patternScheme.LengthPositions})",

				// Ordercode / Ordercode Intern
				Ordercode = ordercode.CurrentPresentation,
				OrdercodeIntern = ordercode.CurrentPresentation,
				Serie = ordercode.Serie
			};

			static int IncreaseIndex(int value)
			{
				return value + 1;
			}

			void SetDiffuserPosition()
			{
				// default(eRaster) leaves X1 to Y2 unset; NoRaster copies OffsetX1 and OffsetY1 to
				// both sides when automatic, or takes the room's X1, X2, Y1, Y2 when manual; every
				// other raster type copies all four scheme offsets.
				switch (wizardData.ArrangementData.Raster.Type)
				{
					case default(eRaster):
					{
						break;
					}
					case eRaster.NoRaster:
					{
						if (wizardData.ArrangementData.AutomaticalArrangement)
						{
							oResult.X1 = oResult.X2 = patternScheme.OffsetX1;
							oResult.Y1 = oResult.Y2 = patternScheme.OffsetY1;
						}
						else
						{
							oResult.X1 = wizardData.ArrangementData.X1.Value;
							oResult.X2 = wizardData.ArrangementData.X2;
							oResult.Y1 = wizardData.ArrangementData.Y1.Value;
							oResult.Y2 = wizardData.ArrangementData.Y2;
						}

						break;
					}
					default:
					{
						if (wizardData.ArrangementData.AutomaticalArrangement)
						{
							oResult.X1 = patternScheme.OffsetX1;
							oResult.X2 = patternScheme.OffsetX2;
							oResult.Y1 = patternScheme.OffsetY1;
							oResult.Y2 = patternScheme.OffsetY2;
						}
						else
						{
							oResult.X1 = patternScheme.OffsetX1;
							oResult.X2 = patternScheme.OffsetX2;
							oResult.Y1 = patternScheme.OffsetY1;
							oResult.Y2 = patternScheme.OffsetY2;
						}

						break;
					}
				}

				// X is min(Y1, Y2) unless vL[0] equals vL[1], which is 0.0, so only a product VL
				// of exactly zero switches X to min(X1, X2); Y1 1.0 and Y2 1.5 give X 1.0.
				if (wizardData.ArrangementData.AutomaticalArrangement)
				{
					oResult.X = (Minimum(oResult.Y1, oResult.Y2));
					if (vL[0] == vL[1])
					{
						oResult.X = Minimum(oResult.X1, oResult.X2);
					}
				}
			}

			void SetDiffuserForm() 
			{
				// The XARTO series always takes the Q form, ahead of the order code checks below.
				if (oResult.Serie.Contains("XARTO"))
				{
					oResult.DiffForm = "Q";
					return;
				}
				
				// Q in the order code text wins over R, and if neither appears the form is X;
				// Contains is case-sensitive.
				if (ordercodeSerie.Contains("Q"))
				{
					oResult.DiffForm = "Q";
					return;
				}

				if (ordercodeSerie.Contains("R"))
				{
					oResult.DiffForm = "R";
					return;
				}

				oResult.DiffForm = "X";
			}
			
			// This must run before SetDiffuserForm, which reads the captured local at call time;
			// left empty, every order code check would fail and fall through to form X.
			ordercodeSerie = ordercode.CurrentPresentation;
			
			SetDiffuserPosition();
			
			SetDiffuserForm();
			
			// The Z value inside WizardData is not yet split by the total diffusers. 
			oResult.AirVolumeFlow = wizardData.ProductSelectionData.AirVolumeFlow.Value / (patternScheme.WidthPositions * patternScheme.LengthPositions);
			
			// A single diffuser (1x1) reports vH1 and dtH1 as NaN; any larger grid takes the
			// product's values.
			if (patternScheme.WidthPositions == 1 && patternScheme.LengthPositions == 1)
			{
				oResult.vH1 = Double.NaN;
				oResult.dtH1 = Double.NaN;
			}
			else
			{
				oResult.dtH1 = deltaTH1;
				oResult.vH1 = vH1;
			}
			
			oResult.vL = vL[0];
			oResult.dtL = deltaV;
			
			oResult.dPt = patternScheme.Product.DeltaPt0DegProperty.Value;
			oResult.LWA = patternScheme.Product.LwA0DegProperty.Value;
			oResult.NC = patternScheme.Product.LwNC0DegProperty.Value;
			
			// _index is static, so numbering continues across every instance and call, and the
			// first result gets 1.
			oResult.Index = _index = IncreaseIndex(_index);
			oResult.Price = 0.ToString("##0.00");
			oResult.PriceTotal = 0.ToString("##0.00");

			// QTYSorted
			// Sort ascending by total count of diffusers first, and second by NC.
			oResult.QTYSorted = $"{patternScheme.LengthPositions * patternScheme.WidthPositions:000}_{100-patternScheme.Product.LwA0DegProperty.Value:000}";

			// QTYSorted above pads the count and 100 minus LwA to three digits, so a 2x3 scheme
			// with LwA 35 gives "006_065"; QTYHidden keeps the count as a number.
			oResult.QTYHidden = patternScheme.WidthPositions * patternScheme.LengthPositions;
			// OrderKeySorted
			oResult.OrderKeySorted = $"{ordercodePresentation2}_{patternScheme.LengthPositions * patternScheme.WidthPositions}";
			oResult.PriceSorted = 0.ToString("##0.00");
			oResult.PriceTotalSorted = 0.ToString("##0.00");
			
			// width & length
			oResult.DiffInWidth = patternScheme.WidthPositions;
			oResult.DiffInLength = patternScheme.LengthPositions;
			oResult.DiffLength = diffuserLength;
			// Width copies length, so both come from GridRelevantSize.
			oResult.DiffWidth = oResult.DiffLength;

			// The length count comes first: 3 in length and 2 in width give "003x002".
			string pattern = $"{oResult.DiffInLength:000}x{oResult.DiffInWidth:000}";
			// Joins the full order code, order code part 1, the pattern and 100 minus LwA
			// formatted "00.0" (LwA 35 gives 65.0); the suffix is always empty, so the key ends in
			// an underscore.
			oResult.PrimaryKey = $"{ordercodeSerie}_{ordercodeSlots}_{pattern}_{100-patternScheme.Product.LwA0DegProperty.Value:00.0}_{ordercodeSuffix}";
			oResult.Methode = "GENERIC";

			return oResult;
		}

		public virtual ConcurrentBag<Tuple<Scheme, RoomWizardResult>> Arrangements(ProductConfigurationSettings settings, ProductWrapper product)
		{
			ConcurrentBag<Tuple<Scheme, RoomWizardResult>> resultSet = new ConcurrentBag<Tuple<Scheme, RoomWizardResult>>();

			// A product that fails PreValidation gives an empty bag, and no configurator is built.
			if (!PreValidation(settings, product))
			{
				return resultSet;
			}

			var patternConfiguration = SchemePattern(product);
			// One clone serves every scheme, so each SetSchemeProductProperties call overwrites
			// the previous values; WizardResult copies what it needs, including a
			// CloneDataContract of the product data, but every stored scheme points at this one
			// wrapper.
			var clonedProduct = new ProductWrapper(ProductFactory.GetClonedProduct(product.Product), settings, false);
			
			int count = 0;
			foreach (var patternScheme in GenerateProductPlacements(patternConfiguration))
			{
				patternScheme.Product = clonedProduct;
				SetSchemeProductProperties(patternScheme);

				if (ValidateProduct(WizardData.ProductSelectionData.AirVolumeFlow.Value, patternScheme.Product, patternScheme))
				{
					resultSet.Add(new Tuple<Scheme, RoomWizardResult>(patternScheme, WizardResult(WizardData, patternScheme)));

					count++;
					// A limit of zero or less means no cap; with 3 the loop stops after the third
					// accepted scheme, and rejected schemes do not count.
					if (WizardData.ArrangementsPerVariant > 0 && count >= WizardData.ArrangementsPerVariant)
					{
						break;
					}
				}
			}
			
			return resultSet;
		}

		public void NotifyMessage(string message)
		{
			OnNextPatternMessage?.Invoke(this, message);
		}

		/// <summary>
		/// Shared by all instances; WizardResult raises it by one per result.
		/// </summary>
		private static int _index;
	}
}
