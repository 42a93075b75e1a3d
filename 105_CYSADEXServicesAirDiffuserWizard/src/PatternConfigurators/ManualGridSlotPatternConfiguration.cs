/*
 * Builds the single slot layout a user entered on a raster: position counts, spacings taken from
 * raster cell counts, and wall offsets snapped to raster lines. NextScheme yields that one scheme
 * after AdjustOffset, or nothing when the arrangement is automatic, has no raster, or fails
 * IsValidScheme. AdjustOffset lets the base compute the offsets, then replaces them on the
 * orientation's axis, or on both axes for slot type s, when the arrangement is symmetrical. The
 * automatic subclass writes the cell count fields before reusing this offset logic.
 */
using System.Collections.Generic;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    public class ManualGridSlotPatternConfiguration 
        : ManualSlotPatternConfiguration
    {
        /// <summary>
        /// Raster cells between slots across the width, taken from SpacingInX truncated to a whole
        /// number.
        /// </summary>
        protected int cellNumberInWidth;
        protected int cellNumberInLength;
        public ManualGridSlotPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct)
            : base(wizardData, genericProduct)
        {
            cellNumberInWidth = (int) _wizardData.ArrangementData.SpacingInX.Value;
            cellNumberInLength = (int) _wizardData.ArrangementData.SpacingInY.Value;
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            // Automatic arrangements and arrangements without a raster yield nothing here.
            if (_wizardData.ArrangementData.AutomaticalArrangement
                || _wizardData.ArrangementData.Raster.Type == eRaster.No) yield break;
            // Each loop starts at its total and stops once past it, so it runs once and produces
            // the layout for the entered totals.
            for (_currentLengthPositions = TotalLengthPositions;
                _currentLengthPositions <= TotalLengthPositions;
                _currentLengthPositions++)
            {
                for (_currentWidthPositions = TotalWidthPositions;
                    _currentWidthPositions <= TotalWidthPositions;
                    _currentWidthPositions++)
                {
                    Scheme nextScheme = new Scheme
                    {
                        WidthPositions = _currentWidthPositions,
                        LengthPositions = _currentLengthPositions,
                        DistanceA = GenerateDistanceA(),
                        DistanceB = GenerateDistanceB(),
                        Slots = _totalSlots
                    };

                    AdjustOffset(nextScheme);
                    // A failing layout ends the enumeration instead of being skipped.
                    if (!IsValidScheme(nextScheme)) yield break;
                    yield return nextScheme;
                }
            }
        }

        private double CalculateSlotsExtremeDistance(Scheme nextScheme, bool forXValue)
        {
            // Grouped slots span the slot spacing times the gaps between slots; other slots use
            // the gaps between positions on their axis.
            if (_wizardData.ArrangementData.SlotType == eSlotType.g)
            {
                // Example: 3 grouped slots spaced 0.6 apart span 1.2.
                return nextScheme.DistanceA * (_totalSlots - 1);
            }

            return forXValue ?  nextScheme.DistanceB * (nextScheme.WidthPositions - 1) : nextScheme.DistanceA * (nextScheme.LengthPositions - 1);
        }

        /// <summary>
        /// The centred start (AreaWidth - span) / 2 is moved down to a whole number of cells past
        /// the raster offset.
        /// </summary>
        private void GenerateOffsetX(Scheme nextScheme)
        {
            if (_wizardData.ArrangementData.SymmetricalArrangement)
            {
                if (_wizardData.ArrangementData.Orientation == eOrientation.w
                    || _wizardData.ArrangementData.SlotType == eSlotType.s)
                {
                    var slotXSum = CalculateSlotsExtremeDistance(nextScheme, forXValue: true);
                    var rasterOffset = _wizardData.ArrangementData.Raster.OffsetX.Value;
                    // Example: width 5, span 1.8, offset 0.1 and cell 0.6 give (1.6 - 0.1) / 0.6 =
                    // 2.5, floored to 2, so X1 = 1.3.
                    var rasterNumberInWidth = (int) System.Math.Floor(((AreaWidth - slotXSum) / 2 - rasterOffset) /  _wizardData.ArrangementData.Raster.SizeX.Value);
                    nextScheme.OffsetX1 = rasterNumberInWidth * _wizardData.ArrangementData.Raster.SizeX.Value + rasterOffset;
                    if ((!_wizardData.ArrangementData.Raster.IsArrangementRaster && _wizardData.ArrangementData.SlotType == eSlotType.g)
                        || (_wizardData.ArrangementData.SlotType == eSlotType.s && _wizardData.ArrangementData.Orientation == eOrientation.w))
                    {
                        // A half-cell shift puts the start in the middle of a cell rather than on
                        // a raster line; in the example X1 becomes 1.6 and X2 = 5 - 3.4 = 1.6.
                        nextScheme.OffsetX1 += _wizardData.ArrangementData.Raster.SizeX.Value / 2;
                    }

                    nextScheme.OffsetX2 = AreaWidth - (nextScheme.OffsetX1 + slotXSum);
                    // On an arrangement raster, grouped slots also reduce the far offset by
                    // GridRelevantWidth once for each gap between slots.
                    if (_wizardData.ArrangementData.Raster.IsArrangementRaster && _wizardData.ArrangementData.SlotType == eSlotType.g)
                        nextScheme.OffsetX2 -= _genericProduct.GridRelevantWidth * (_totalSlots - 1);
                }
            }
        }

        /// <summary>
        /// Mirrors GenerateOffsetX along the length, using orientation l, SizeY and OffsetY.
        /// </summary>
        private void GenerateOffsetY(Scheme nextScheme)
        {
            if (_wizardData.ArrangementData.SymmetricalArrangement)
            {
                if (_wizardData.ArrangementData.Orientation == eOrientation.l
                    || _wizardData.ArrangementData.SlotType == eSlotType.s)
                {
                    var slotYSum = CalculateSlotsExtremeDistance(nextScheme, forXValue:  false);
                    var rasterOffset = _wizardData.ArrangementData.Raster.OffsetY.Value;
                    var rasterNumberInLength = (int)System.Math.Floor(((AreaLength - slotYSum) / 2 - rasterOffset) / _wizardData.ArrangementData.Raster.SizeY.Value);
                    nextScheme.OffsetY1 = rasterNumberInLength * _wizardData.ArrangementData.Raster.SizeY.Value + rasterOffset;
                    if ((!_wizardData.ArrangementData.Raster.IsArrangementRaster && _wizardData.ArrangementData.SlotType == eSlotType.g)
                        || (_wizardData.ArrangementData.SlotType == eSlotType.s && _wizardData.ArrangementData.Orientation == eOrientation.l))
                    {
                        nextScheme.OffsetY1 += _wizardData.ArrangementData.Raster.SizeY.Value / 2;
                    }

                    nextScheme.OffsetY2 = AreaLength - (nextScheme.OffsetY1 + slotYSum);
                    if (_wizardData.ArrangementData.Raster.IsArrangementRaster && _wizardData.ArrangementData.SlotType == eSlotType.g)
                        nextScheme.OffsetY2 -= _genericProduct.GridRelevantWidth * (_totalSlots - 1);
                }
            }
        }

        /// <summary>
        /// The base offsets remain wherever the grid rules below do not apply, so the base call
        /// must come first.
        /// </summary>
        protected override void AdjustOffset(Scheme nextScheme)
        {
            base.AdjustOffset(nextScheme);
            GenerateOffsetX(nextScheme);
            GenerateOffsetY(nextScheme);
        }

        /// <summary>
        /// Grouped slots take the cell count on their orientation's axis, while other slots always
        /// take the length count.
        /// </summary>
        protected double GenerateDistanceA()
        {
            // Width cell counts are scaled by SizeX and length cell counts by SizeY.
            return _wizardData.ArrangementData.SlotType == eSlotType.g ? 
                (_wizardData.ArrangementData.Orientation == eOrientation.w ? cellNumberInWidth * _wizardData.ArrangementData.Raster.SizeX.Value : cellNumberInLength * _wizardData.ArrangementData.Raster.SizeY.Value)
                : cellNumberInLength * _wizardData.ArrangementData.Raster.SizeY.Value;
        }

        /// <summary>
        /// Grouped slots have no B spacing; other slots use the width cell count times SizeX, so 3
        /// cells of 0.6 give 1.8.
        /// </summary>
        protected double GenerateDistanceB()
        {
            return _wizardData.ArrangementData.SlotType == eSlotType.g
                ? double.NaN
                : cellNumberInWidth * _wizardData.ArrangementData.Raster.SizeX.Value;
        }
    }
}
