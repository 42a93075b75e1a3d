/*
 * Generates evenly spaced continuous-slot schemes for each orientation except ZeroPosition by
 * dividing an effective area dimension among a growing number of slots. NextScheme lazily yields
 * one Scheme per slot count, starting at one. It stops once the spacing no longer exceeds
 * minimalADistance. AdjustOffset centres each pattern. Both GenerateDistanceA and AdjustOffset
 * read the shared _totalSlots field, so the slot count is raised before the spacing is recomputed.
 */
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using System;
using System.Collections.Generic;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration
{
	public class AutomaticPatternConfiguration : ManualPatternConfiguration
	{
		/// <summary>
		/// The spacing must stay strictly above this value for the next slot count to be generated.
		/// </summary>
		private readonly double minimalADistance = 2.0;

		public AutomaticPatternConfiguration(CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
		{}

		/// <summary>
		/// Slot type and symmetry are written before the base call, so they are already set when
		/// the base initialisation runs.
		/// </summary>
		public override void SetInitialPatternValues(eOrientation orientation)
		{
			_wizardData.ArrangementData.SlotType = eSlotType.Continuous;
			_wizardData.ArrangementData.SymmetricalArrangement = true;
			base.SetInitialPatternValues(orientation);
		}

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

		public override IEnumerable<Scheme> NextScheme()
		{
			foreach (eOrientation orientation in Enum.GetValues(typeof(eOrientation)))
			{
				if (orientation == eOrientation.ZeroPosition)
					continue;

				SetInitialPatternValues(orientation);

				_totalSlots = GetInitialSlotsNumber();

				// With a single slot GenerateDistanceA returns 0.
				var DistanceA = GenerateDistanceA(orientation);
				// The do-while means the single-slot scheme is always yielded, whatever the area
				// size.
				do
				{
					var teplerSettings = new Scheme
					{
						LengthPositions = GetRowsCount(orientation),
						WidthPositions = GetColumnsCount(orientation),
						DistanceA = DistanceA,
						DistanceB = GenerateDistanceB(orientation),
						Slots = _totalSlots,
                        Orientation = (int)orientation
                    };

					AdjustOffset(teplerSettings);
					yield return teplerSettings;

					// Example: EffectiveAreaWidth 7.0, horizontal. Two slots give 3.5 and three
					// give 2.33, and both are yielded. Four give 1.75, which is not above 2.0, so
					// the orientation ends after three schemes.
					_totalSlots = GetNextSlotsNumber(_totalSlots);
					DistanceA = GenerateDistanceA(orientation);
				} while (DistanceA > minimalADistance);
			}
		}

		protected override void AdjustOffset(Scheme nextScheme)
		{
            if(nextScheme.Orientation == (int)eOrientation.Horizontal)
            {
                // Centres the run across the width. One slot gives width/2. For width 7.0, three
                // slots and spacing 2.33, the offset is (7.0 − 4.66) / 2 = 1.17 on each side.
                nextScheme.OffsetX1 = nextScheme.OffsetX2 = Math.Round(((nextScheme.Slots == 1 ? EffectiveAreaWidth : EffectiveAreaWidth - nextScheme.DistanceA * (nextScheme.Slots - 1)) / 2), 2);
                nextScheme.OffsetY1 = nextScheme.OffsetY2 = 0;
            }
            else
            {
                nextScheme.OffsetY1 = nextScheme.OffsetY2 = Math.Round(((nextScheme.Slots == 1 ? EffectiveAreaLength : EffectiveAreaLength - nextScheme.DistanceA * (nextScheme.Slots - 1)) / 2), 2);
                nextScheme.OffsetX1 = nextScheme.OffsetX2 = 0;
            }
		}

		/// <summary>
		/// Horizontal divides the width and other orientations divide the length, each rounded to
		/// two decimals.
		/// </summary>
		protected override double GenerateDistanceA(eOrientation orientation)
		{
			if (_totalSlots > 1)
				return orientation != eOrientation.Horizontal ? Math.Round(EffectiveAreaLength / _totalSlots, 2) : Math.Round(EffectiveAreaWidth / _totalSlots, 2);
			return 0;
		}

		/// <summary>
		/// Only a single slot takes the base B distance; multi-slot schemes use 0.
		/// </summary>
		protected override double GenerateDistanceB(eOrientation orientation)
		{
			if (_totalSlots <= 1)
				return base.GenerateDistanceB(orientation);

			return 0;
		}
	}
}
