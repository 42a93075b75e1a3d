/*
 * Generates grouped-slot layouts on a raster automatically, first for orientation w and then for
 * l. For each orientation the spacing grows one raster cell at a time. At each spacing the slot
 * count rises until the slots plus twice the raster offset no longer fit the effective length. The
 * orientation and the cell counts are written into shared arrangement data before each scheme, so
 * the inherited AdjustOffset sees current values.
 */
using System.Collections.Generic;
using static Tools.Zalnero;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    public class AutomaticGridSlotPatternConfiguration : ManualGridSlotPatternConfiguration
    {
        /// <summary>
        /// Raster cells per spacing in the current pass; GenerateDistanceA multiplies it by the
        /// cell size.
        /// </summary>
        private int cellNumber;

        public AutomaticGridSlotPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) 
            : base(wizardData, genericProduct)
        {
            // Every scheme here uses slot type g with a symmetrical arrangement, which the
            // inherited offset generation checks.
            _wizardData.ArrangementData.SlotType = eSlotType.g;
            _wizardData.ArrangementData.SymmetricalArrangement = true;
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

        /// <summary>
        /// Stores the cell count in the inherited length field under orientation w and in the width
        /// field otherwise, setting the other field to 0.
        /// </summary>
        private void SetCellsCount()
        {
            cellNumber++;
            cellNumberInLength = _wizardData.ArrangementData.Orientation == eOrientation.w ? cellNumber : 0;
            cellNumberInWidth = _wizardData.ArrangementData.Orientation == eOrientation.w ? 0 : cellNumber;
        }

        public override IEnumerable<Scheme> NextScheme()
        {   
            // Only automatic arrangements on a raster produce schemes.
            if (!_wizardData.ArrangementData.AutomaticalArrangement 
                || _wizardData.ArrangementData.Raster.Type == eRaster.No)
            {
                yield break;
            }

            for (int i = 0; i < 2; i++)
            {
                _wizardData.ArrangementData.Orientation = i == 0 ? eOrientation.w : eOrientation.l;
                _totalSlots = GetInitialSlotsNumber();
                cellNumber = 1;
                // A spacing below one raster cell ends the inner loop.
                var minimalADistance = _wizardData.ArrangementData.Orientation == eOrientation.w
                    ? _wizardData.ArrangementData.Raster.SizeX.Value
                    : _wizardData.ArrangementData.Raster.SizeY.Value;
                // The raster offset is counted once on each side.
                var totalOffset = (_wizardData.ArrangementData.Orientation == eOrientation.w
                                      ? _wizardData.ArrangementData.Raster.OffsetX.Value
                                      : _wizardData.ArrangementData.Raster.OffsetY.Value) *
                                  2;
                double actualADistance;
                // Example: plate 0.6, raster offset 0.1 and effective length 3.0 under w. Spacing
                // 1.2 fits 1 slot (1.4) and 2 slots (2.6) but not 3 (3.8). Spacing 1.8 already
                // fails at 2 slots (3.8), which leaves the count at 2 and ends the pass.
                do
                {
                    // One slot lies alike at every spacing, so a wider spacing starts at two slots.
                    _totalSlots = cellNumber == 1 ? GetInitialSlotsNumber() : GetNextSlotsNumber(GetInitialSlotsNumber());
                    SetCellsCount();
                    actualADistance = GenerateDistanceA();

                    while (actualADistance >= minimalADistance &&
                           actualADistance * _totalSlots + totalOffset < EffectiveLength)
                    {
                        // Only the axis of the current orientation gets a position count, and the
                        // other stays 0; DistanceB is NaN because grouped slots use only spacing
                        // A.
                        Scheme nextScheme = new Scheme
                        {
                            LengthPositions = GetRowsCount(),
                            WidthPositions = GetColumnsCount(),
                            DistanceA = actualADistance,
                            DistanceB = GenerateDistanceB(),
                            Slots = _totalSlots
                        };

                        // AdjustOffset reads the orientation and slot count already stored, so it
                        // must run after they are set.
                        AdjustOffset(nextScheme);
                        yield return nextScheme;
                        _totalSlots = GetNextSlotsNumber(_totalSlots);
                        actualADistance = GenerateDistanceA();
                    }
                } while (_totalSlots > GetNextSlotsNumber(GetInitialSlotsNumber()));
            }
        }

        protected double GenerateDistanceA()
        {
            return cellNumber * (_wizardData.ArrangementData.Orientation == eOrientation.w
                ? _wizardData.ArrangementData.Raster.SizeX.Value
                : _wizardData.ArrangementData.Raster.SizeY.Value);
        }

        protected double GenerateDistanceB()
        {
            return double.NaN; 
        }
    }
}
