/*
 * Generates evenly spaced grouped slots for each orientation except x. For each orientation it
 * resets the pattern values and yields a single slot, then adds one slot at a time. The spacing is
 * the effective size divided by the slot count, and the run stops once that spacing falls to
 * minimalADistance or below. AdjustOffset centres the row by giving both walls half the leftover
 * on the orientation's axis and zero on the other axis.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    public class AutomaticSlotPatternConfiguration 
        : ManualSlotPatternConfiguration
    {
        /// <summary>
        /// Threshold on spacing A: the enumeration for an orientation continues only while the next
        /// spacing is above it.
        /// </summary>
        private readonly double minimalADistance = 2;
        public AutomaticSlotPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct)
            : base(wizardData, genericProduct)
        {
        }
        /// <summary>
        /// Runs the base setup first, then forces grouped, symmetrical slots and takes the starting
        /// spacings from the product, with B falling back to A when B is NaN.
        /// </summary>
        protected override void SetInitialPatternValues(eOrientation orientation)
        {
            base.SetInitialPatternValues(orientation);
            _wizardData.ArrangementData.SlotType = eSlotType.g;
            _wizardData.ArrangementData.SymmetricalArrangement = true;
            _initialDistanceA = _genericProduct.DistanceAProperty.Value;
            _initialDistanceB = double.IsNaN(_genericProduct.DistanceBProperty.Value)
                ? _initialDistanceA 
                : _genericProduct.DistanceBProperty.Value;
        }

        private int GetColumnsCount()
        {
            return _wizardData.ArrangementData.Orientation == eOrientation.w ? _totalSlots : 0;
        }

        private int GetRowsCount()
        {
            return _wizardData.ArrangementData.Orientation == eOrientation.l ? _totalSlots : 0;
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
            // Each orientation other than x gets a full run.
            foreach (eOrientation orientation in Enum.GetValues(typeof(eOrientation)))
            {
                if (orientation == eOrientation.x) continue;
                SetInitialPatternValues(orientation);
                _totalSlots = GetInitialSlotsNumber();
                // With one slot this is the base spacing; the do-while yields that single-slot
                // scheme before the threshold is checked.
                var actualADistance = GenerateDistanceA(orientation);
                do
                {
                    
                    // The row and column counts read the orientation stored in the arrangement
                    // data, not the loop variable.
                    Scheme nextScheme = new Scheme
                    {
                        LengthPositions = GetRowsCount(),
                        WidthPositions = GetColumnsCount(),
                        DistanceA = actualADistance,
                        DistanceB = GenerateDistanceB(orientation),
                        Slots = _totalSlots
                    };

                    AdjustOffset(nextScheme);
                    yield return nextScheme;
                    _totalSlots = GetNextSlotsNumber(_totalSlots);
                    // Example: an effective width of 9 gives spacings 4.5, 3 and 2.25 for 2 to 4
                    // slots; 5 slots give 1.8, which ends this orientation.
                    actualADistance = GenerateDistanceA(orientation);
                } while (actualADistance > minimalADistance);
            }
        }

        /// <summary>
        /// Splits the leftover after the spacings equally between the two walls: width 9 with 3
        /// slots at spacing 3 gives (9 - 6) / 2 = 1.5 each, half a spacing.
        /// </summary>
        protected override void AdjustOffset(Scheme nextScheme)
        {
            if (_wizardData.ArrangementData.Orientation == eOrientation.w)
            {
                nextScheme.OffsetX1 = nextScheme.OffsetX2 =
                                          Math.Round(((nextScheme.Slots == 1
                                                          ? EffectiveAreaWidth
                                                          : EffectiveAreaWidth - nextScheme.DistanceA *
                                                          (nextScheme.Slots - 1)) / 2), 2);
                nextScheme.OffsetY1 = nextScheme.OffsetY2 = 0;
            }
            else
            {
                nextScheme.OffsetY1 = nextScheme.OffsetY2 =
                                          Math.Round(((nextScheme.Slots == 1
                                                          ? EffectiveAreaLength
                                                          : EffectiveAreaLength - nextScheme.DistanceA *
                                                          (nextScheme.Slots - 1)) / 2), 2);
                nextScheme.OffsetX1 = nextScheme.OffsetX2 = 0;
            }
        }

        /// <summary>
        /// Multiple slots share the effective size equally, rounded to two decimals; a single slot
        /// keeps the base value.
        /// </summary>
        protected override double GenerateDistanceA(eOrientation orientation)
        {
            if (_totalSlots > 1)
            {
                if (orientation == eOrientation.w)
                {
                    return Math.Round(EffectiveAreaWidth / _totalSlots, 2);
                }
                else
                {
                    return Math.Round(EffectiveAreaLength / _totalSlots, 2);
                }
            }
            else
            {
                return base.GenerateDistanceA(orientation);
            }
        }

        /// <summary>
        /// Multiple slots are spaced only along A, so B is NaN; a single slot keeps the base value.
        /// </summary>
        protected override double GenerateDistanceB(eOrientation orientation)
        {
            return _totalSlots > 1 ? double.NaN : base.GenerateDistanceB(orientation);
        }
    }
}
