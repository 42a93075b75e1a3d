/*
 * Generates candidate grid schemes for automatic arrangement by stepping raster-aligned spacings
 * along each orientation except ZeroPosition. NextScheme is a lazy iterator. For each orientation
 * it resets the base pattern values, the slot count and the cell multiplier, then yields schemes
 * while the spacing and the doubled raster offset fit the effective length. Slot count and
 * multiplier are fields shared with the overrides, so the order of steps in the loop decides each
 * scheme's values.
 */
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using System;
using System.Collections.Generic;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration
{
	public class AutomaticGridPatternConfiguration : ManualGridPatternConfiguration
	{
		private int cellNumber;

		/// <summary>
		/// Symmetry is set on the shared wizard data here, so it already holds before NextScheme is
		/// first enumerated.
		/// </summary>
		public AutomaticGridPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
		{
			_wizardData.ArrangementData.SymmetricalArrangement = true;
		}

		/// <summary>
		/// Horizontal schemes put every slot into WidthPositions; any other orientation gives zero
		/// there.
		/// </summary>
		private int GetColumnsCount(eOrientation orientation)
		{
			if (orientation != eOrientation.Horizontal)
				return 0;

			return _totalSlots;
		}

		private int GetRowsCount(eOrientation orientation)
		{
			if (orientation != eOrientation.Vertical)
				return 0;

			return _totalSlots;
		}

		private int GetInitialSlotsNumber()
		{
			return 1;
		}

		private int GetNextSlotsNumber(int currentNumber)
		{
			return ++currentNumber;
		}

		/// <summary>
		/// Raises the multiplier, then stores it as the length count for horizontal and as the
		/// width count otherwise, zeroing the other count.
		/// </summary>
		private void SetCellsCount(eOrientation orientation)
		{
			cellNumber++;
			cellNumberInLength = orientation == eOrientation.Horizontal ? cellNumber : 0;
			cellNumberInWidth = orientation == eOrientation.Horizontal ? 0 : cellNumber;
		}

		public override IEnumerable<Scheme> NextScheme()
		{
			if (_wizardData.ArrangementData.AutomaticalArrangement)
			{
				// An approximate raster ends the iterator without yielding anything.
				if (_wizardData.ArrangementData.Raster.Type == eRaster.APPROXIMATE)
					yield break;

				foreach (eOrientation orientation in Enum.GetValues(typeof(eOrientation)))
				{
					if (orientation == eOrientation.ZeroPosition)
						continue;

					SetInitialPatternValues(orientation);

					_totalSlots = GetInitialSlotsNumber();
					cellNumber = 1;	//tender pour the first grid will be distant for origin point

					double minimalADistance = orientation == eOrientation.Horizontal
					   ? _wizardData.ArrangementData.Raster.SizeX.Value
					   : _wizardData.ArrangementData.Raster.SizeY.Value;

					// The raster offset applies on both ends of the run, hence the doubling.
					double totalOffset = (orientation == eOrientation.Horizontal
						? _wizardData.ArrangementData.Raster.OffsetX.Value
                        : _wizardData.ArrangementData.Raster.OffsetY.Value) * 2;

					double generatedADistance;
					do
					{
						// cellNumber starts at 1 and is raised here before use, so the first
						// spacing spans two raster cells.
						SetCellsCount(orientation);
						generatedADistance = GenerateDistanceA(orientation);
						// Example: SizeX 0.6, OffsetX 0.1, EffectiveLength 3.0 give a spacing of
						// 1.2 and a total offset of 0.2. One slot needs 1.4 and two slots need
						// 2.6, so both are yielded. Three slots need 3.8, which ends the run.
						// EffectiveLength is the limit for both orientations.
						while ((generatedADistance >= minimalADistance) //Distance A must be bigger or equal then preset distance
						   && (generatedADistance * _totalSlots + totalOffset) < EffectiveLength) //check if effective length bigger then distances * total number of slots
						{
							var settings = new Scheme
							{
								LengthPositions = GetRowsCount(orientation),
								WidthPositions = GetColumnsCount(orientation),
								DistanceA = generatedADistance,
								DistanceB = GenerateDistanceB(orientation),
								Slots = _totalSlots,
                                Orientation = (int)orientation
                            };

							AdjustOffset(settings);
							yield return settings;

							_totalSlots = GetNextSlotsNumber(_totalSlots);
							generatedADistance = GenerateDistanceA(orientation);
						}
					} while ((generatedADistance >= minimalADistance)
						&& (generatedADistance * _totalSlots + totalOffset) < EffectiveLength);
				}
			}
		}

		/// <summary>
		/// The spacing is the multiplier times the raster size on the orientation's axis and does
		/// not depend on the slot count.
		/// </summary>
		protected override double GenerateDistanceA(eOrientation orientation)
		{
			return cellNumber * (orientation == eOrientation.Horizontal 
				? _wizardData.ArrangementData.Raster.SizeX.Value
                : _wizardData.ArrangementData.Raster.SizeY.Value);
		}

		/// <summary>
		/// NaN means every grid scheme carries no numeric B distance.
		/// </summary>
		protected override double GenerateDistanceB(eOrientation orientation)
		{
			return double.NaN;
		}
	}
}
