/*
 * Produces the manual grid layout, where slot spacing is a whole number of raster cells instead of
 * a fixed distance. The cell counts are read in the SetInitialPatternValues override, which the
 * base constructor already calls, and then the base sets the position totals and the slot count.
 * NextScheme builds a scheme whose distances come from the cell-based overrides. AdjustOffset
 * keeps the base wall offsets and, for symmetric arrangements, recentres them on the raster. A
 * scheme that fails the base validity check ends the sequence.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration
{
    public class ManualGridPatternConfiguration : ManualPatternConfiguration
    {

        #region Protected

        /// <summary>
        /// Raster cells between neighbouring slots across the width: SpacingInX truncated to int,
        /// so 2.7 becomes 2.
        /// </summary>
        protected int cellNumberInWidth;

        /// <summary>
        /// Raster cells between neighbouring slots along the length: SpacingInY truncated to int.
        /// </summary>
        protected int cellNumberInLength;

        #endregion

        public ManualGridPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
        {
        }

        public override void SetInitialPatternValues(eOrientation orientation)
        {
            cellNumberInWidth = (int)_wizardData.ArrangementData.SpacingInX.Value;
            cellNumberInLength = (int)_wizardData.ArrangementData.SpacingInY.Value;

            // The base does not read the cell counts, so this order only matters for
            // GenerateDistanceA/B, which use them later.
            base.SetInitialPatternValues(orientation);
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            // Automatic arrangement and the 1 mm raster give callers an empty sequence.
            if (_wizardData.ArrangementData.AutomaticalArrangement || _wizardData.ArrangementData.Raster.Type == eRaster.Raster1mm)
                yield break;

            // Both counters start at their totals, so each loop body runs once and at most one
            // scheme comes out.
            _currentLengthPositions = TotalLengthPositions;

            while (_currentLengthPositions <= TotalLengthPositions)
            {
                _currentWidthPositions = TotalWidthPositions;

                while (_currentWidthPositions <= TotalWidthPositions)
                {
                    var nextScheme = new Scheme
                    {
                        WidthPositions = _currentWidthPositions,
                        LengthPositions = _currentLengthPositions,
                        DistanceA = GenerateDistanceA(_wizardData.ArrangementData.Orientation),
                        DistanceB = GenerateDistanceB(_wizardData.ArrangementData.Orientation),
                        Slots = _totalSlots,
                        Orientation = (int)_wizardData.ArrangementData.Orientation
                    };

                    // Offsets follow the distances because the symmetric offsets measure the slot
                    // span from DistanceA/DistanceB.
                    AdjustOffset(nextScheme);

                    if (!IsValidScheme(nextScheme))
                        yield break;

                    yield return nextScheme;

                    _currentWidthPositions++;
                }

                _currentLengthPositions++;
            }
        }

        #region Private

        /// <summary>
        /// Span between first and last slot centres: spacing times the gaps between positions,
        /// e.g. DistanceB 1200 with 3 positions gives 2400.
        /// </summary>
        private double CalculateSlotsExtremeDistance(Scheme nextScheme, bool forXValue)
        {
            // With a single position the span is 0, so the whole area is left for the two offsets.
            return forXValue
                ? nextScheme.DistanceB * (nextScheme.WidthPositions - 1)
                : nextScheme.DistanceA * (nextScheme.LengthPositions - 1);
        }

        /// <summary>
        /// Runs only for symmetric arrangements that are horizontal or continuous; otherwise the X
        /// offsets copied by the base AdjustOffset stay. Example: AreaWidth 6000, span 2400,
        /// OffsetX 0 and SizeX 625 give floor(1800 / 625) = 2 cells, so OffsetX1 is 1250 and
        /// OffsetX2 is 2350 before the corrections below.
        /// </summary>
        private void GenerateOffsetX(Scheme nextScheme)
        {
            if (_wizardData.ArrangementData.SymmetricalArrangement &&
                (nextScheme.Orientation == (int) eOrientation.Horizontal
                || _wizardData.ArrangementData.SlotType == eSlotType.Continuous))
            {
                var slotsExtremeDistance = CalculateSlotsExtremeDistance(nextScheme, true);

                var offsetX1Init = _wizardData.ArrangementData.Raster.OffsetX.Value;

                // Half the leftover width, measured from the raster origin, is rounded down to
                // whole cells.
                var offsetX1NumberOfRasters = (int)Math.Floor(((AreaWidth - slotsExtremeDistance)/2 - offsetX1Init) /
                                                         _wizardData.ArrangementData.Raster.SizeX.Value);

                nextScheme.OffsetX1 = offsetX1NumberOfRasters * _wizardData.ArrangementData.Raster.SizeX.Value
                                 + offsetX1Init;

                // Moves onto the middle of a cell for discrete slots on a non-arrangement raster,
                // or for continuous horizontal slots; in the example, 1250 becomes 1562.5.
                if ((!_wizardData.ArrangementData.Raster.IsArrangementRaster && (_wizardData.ArrangementData.SlotType == eSlotType.Discrete))
                    || ((_wizardData.ArrangementData.SlotType == eSlotType.Continuous) && nextScheme.Orientation == (int) eOrientation.Horizontal))
                    nextScheme.OffsetX1 += _wizardData.ArrangementData.Raster.SizeX.Value / 2;

                // The right offset takes whatever width is left after the left offset and the
                // span.
                nextScheme.OffsetX2 = AreaWidth - (nextScheme.OffsetX1 + slotsExtremeDistance);

                // On an arrangement raster with discrete slots, the right offset also loses
                // GridRelevantWidth for each slot beyond the first, e.g. 4 slots of width 600
                // remove 1800.
                if (_wizardData.ArrangementData.Raster.IsArrangementRaster &&
                    _wizardData.ArrangementData.SlotType == eSlotType.Discrete)
                    nextScheme.OffsetX2 -= _genericProduct.GridRelevantWidth*(_totalSlots - 1);
            }
        }

        /// <summary>
        /// Mirrors GenerateOffsetX along the length, using AreaLength, OffsetY, SizeY and vertical
        /// orientation.
        /// </summary>
        private void GenerateOffsetY(Scheme nextScheme)
        {
            if (_wizardData.ArrangementData.SymmetricalArrangement &&
                (nextScheme.Orientation == (int) eOrientation.Vertical
                || _wizardData.ArrangementData.SlotType == eSlotType.Continuous))
            {
                var slotsExtremeDistance = CalculateSlotsExtremeDistance(nextScheme, false);

                var offsetY1Init = _wizardData.ArrangementData.Raster.OffsetY.Value;

                var offsetY1NumberOfRasters = (int)Math.Floor(((AreaLength - slotsExtremeDistance)/2 - offsetY1Init) /
                                                         _wizardData.ArrangementData.Raster.SizeY.Value);

                nextScheme.OffsetY1 = offsetY1NumberOfRasters * _wizardData.ArrangementData.Raster.SizeY.Value
                                 + offsetY1Init;

                if ((!_wizardData.ArrangementData.Raster.IsArrangementRaster && (_wizardData.ArrangementData.SlotType == eSlotType.Discrete))
                    || ((_wizardData.ArrangementData.SlotType == eSlotType.Continuous) && nextScheme.Orientation == (int) eOrientation.Vertical))
                    nextScheme.OffsetY1 += _wizardData.ArrangementData.Raster.SizeY.Value / 2;

                nextScheme.OffsetY2 = AreaLength - (nextScheme.OffsetY1 + slotsExtremeDistance);

                if (_wizardData.ArrangementData.Raster.IsArrangementRaster &&
                    _wizardData.ArrangementData.SlotType == eSlotType.Discrete)
                    nextScheme.OffsetY2 -= _genericProduct.GridRelevantWidth * (_totalSlots - 1);
            }
        }

        #endregion

        /// <summary>
        /// The base copy must run first, since the generators overwrite only the offsets whose
        /// conditions hold.
        /// </summary>
        protected override void AdjustOffset(Scheme nextScheme)
        {
            base.AdjustOffset(nextScheme);
            GenerateOffsetX(nextScheme);
            GenerateOffsetY(nextScheme);
        }

        /// <summary>
        /// Example: horizontal with 2 width cells of SizeX 625 gives 1250; vertical with 3 length
        /// cells of SizeY 600 gives 1800.
        /// </summary>
        protected override double GenerateDistanceA(eOrientation orientation)
        {
            // Width cell counts are scaled by SizeX and length cell counts by SizeY.
            return orientation == eOrientation.Horizontal
                       ? cellNumberInWidth * _wizardData.ArrangementData.Raster.SizeX.Value
                       : cellNumberInLength * _wizardData.ArrangementData.Raster.SizeY.Value;
        }

        /// <summary>
        /// Example: 3 width cells of SizeX 600 give 1800 for either orientation.
        /// </summary>
        protected override double GenerateDistanceB(eOrientation orientation)
        {
            return cellNumberInWidth * _wizardData.ArrangementData.Raster.SizeX.Value;
        }
    }
}
