/*
 * Builds the manual layout from the entered element counts, spacings A and B, and wall distances.
 * The constructor calls the virtual SetInitialPatternValues, so an override runs before a derived
 * constructor body does. That method sets the position totals, initial distances, minimum wall
 * distance, effective area and _totalSlots, which NextScheme, IsValidScheme and the distance
 * generators then read. NextScheme emits a single scheme offset by the wall distances, unless that
 * scheme is invalid.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration
{
    public class ManualPatternConfiguration : PatternConfiguration
    {
        #region Protected

        /// <summary>
        /// Product of the two position totals, set at the end of SetInitialPatternValues.
        /// </summary>
        protected int _totalSlots;

        #endregion

        public ManualPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
        {
            SetInitialPatternValues(wizardData.ArrangementData.Orientation);
        }

        public virtual void SetInitialPatternValues(eOrientation orientation)
        {
            // Discrete slots keep one position across the slot direction, so vertical discrete
            // with ElementsInLength 4 gives 1 × 4. An orientation matching neither case leaves the
            // totals from the base constructor.
            switch (orientation)
            {
                case eOrientation.Vertical:
                    TotalWidthPositions = _wizardData.ArrangementData.SlotType == eSlotType.Discrete
                        ? 1
                        : (int) _wizardData.ArrangementData.ElementsInWidth.Value;
                    TotalLengthPositions = (int) _wizardData.ArrangementData.ElementsInLength.Value;
                    break;

                case eOrientation.Horizontal:
                    TotalWidthPositions = (int) _wizardData.ArrangementData.ElementsInWidth.Value;
                    TotalLengthPositions = _wizardData.ArrangementData.SlotType == eSlotType.Discrete
                        ? 1
                        : (int) _wizardData.ArrangementData.ElementsInLength.Value;
                    break;
            }

            // Horizontal continuous layouts swap A and B and take the wall gap from X1/X2; all
            // other layouts use A and B as given and the gap from Y1/Y2.
            if (orientation == eOrientation.Vertical || _wizardData.ArrangementData.SlotType == eSlotType.Discrete)
            {
                _initialDistanceA = _wizardData.ArrangementData.A.Value;
                _initialDistanceB = _wizardData.ArrangementData.B.Value;
                _minDistanceToWall = Math.Min(_wizardData.ArrangementData.Y1.Value,
                    _wizardData.ArrangementData.Y2);
            }
            else
            {
                _initialDistanceB = _wizardData.ArrangementData.A.Value;
                _initialDistanceA = _wizardData.ArrangementData.B.Value;
                _minDistanceToWall = Math.Min(_wizardData.ArrangementData.X1.Value,
                    _wizardData.ArrangementData.X2);
            }

            // Continuous slots lose twice the smaller wall gap along the slot direction, rounded
            // up, while discrete slots use the full area. Example: length 5000 with Y1 300 and Y2
            // 250 gives 4500.
            if (_wizardData.ArrangementData.SlotType == eSlotType.Discrete)
            {
                EffectiveAreaWidth = AreaWidth;
                EffectiveAreaLength = AreaLength;
            }
            else if (orientation == eOrientation.Vertical)
            {
                EffectiveAreaWidth = AreaWidth;
                EffectiveAreaLength = Math.Ceiling(AreaLength - 2 * _minDistanceToWall);
            }
            else
            {
                EffectiveAreaWidth = Math.Ceiling(AreaWidth - 2 * _minDistanceToWall);
                EffectiveAreaLength = AreaLength;
            }

            _totalSlots = TotalLengthPositions*TotalWidthPositions;
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            if (_wizardData.ArrangementData.AutomaticalArrangement)
                yield break;

            // The totals are both the start and the limit, so at most one scheme is produced.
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
                        Orientation = (int) _wizardData.ArrangementData.Orientation
                    };

                    AdjustOffset(nextScheme);

                    if (!IsValidScheme(nextScheme))
                        yield break;

                    yield return nextScheme;
                    _currentWidthPositions++;
                }

                _currentLengthPositions++;
            }
        }

        /// <summary>
        /// Plain copy of the entered wall distances; overrides call this first and then refine it.
        /// </summary>
        protected virtual void AdjustOffset(Scheme nextScheme)
        {
            nextScheme.OffsetX1 = _wizardData.ArrangementData.X1.Value;
            nextScheme.OffsetY1 = _wizardData.ArrangementData.Y1.Value;
            nextScheme.OffsetX2 = _wizardData.ArrangementData.X2;
            nextScheme.OffsetY2 = _wizardData.ArrangementData.Y2;
        }

        protected bool IsValidScheme(Scheme scheme)
        {
            // The product size, multiplied by the slot count when slots are continuous, must fit
            // in EffectiveLength. Example: size 1200 with 4 continuous slots needs 4800, so an
            // effective length of 4500 fails.
            if (_genericProduct.GridRelevantSize *
                (_wizardData.ArrangementData.SlotType == eSlotType.Discrete ? 1 : scheme.Slots)
                > EffectiveLength)
                return false;

            // Continuous slots also need the product smaller than a non-NaN DistanceB and smaller
            // than EffectiveLength. The negated comparisons reject whenever GridRelevantSize or
            // EffectiveLength is NaN.
            if (_wizardData.ArrangementData.SlotType == eSlotType.Continuous &&
                (!double.IsNaN(scheme.DistanceB) && !(_genericProduct.GridRelevantSize < scheme.DistanceB)
                 || !(_genericProduct.GridRelevantSize < EffectiveLength)))
                return false;

            return true;
        }

        /// <summary>
        /// Returns the value set by SetInitialPatternValues, already swapped for horizontal
        /// continuous layouts.
        /// </summary>
        protected virtual double GenerateDistanceA(eOrientation orientation)
        {
            return _initialDistanceA;
        }

        protected virtual double GenerateDistanceB(eOrientation orientation)
        {
            return _initialDistanceB;
        }
    }
}
