/*
 * Places diffusers freely over the area and yields, from one position across the width upwards,
 * each layout whose four wall distances all stay at or above the minimum. For each count, the
 * spacing comes from dividing the area into count + 1 equal parts plus a shared step. The leftover
 * is split equally between the two walls.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    /// <summary>
    /// Free placement, not tied to a grid. Counts rise across the width and then along the length,
    /// and the first layout that breaks a wall distance ends its row.
    /// </summary>
    public class AutomaticPatternConfiguration : PatternConfiguration
    {
        public AutomaticPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) 
            : base(wizardData, genericProduct)
        {
            
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            _currentWidthPositions = 1;
            while (_currentWidthPositions <= TotalWidthPositions)
            {
                // Starting the length at 2 for a single width position skips the one-diffuser
                // layout.
                _currentLengthPositions = _currentWidthPositions == 1 ? 2 : 1;
                while (_currentLengthPositions <= TotalLengthPositions)
                {
                    // GenerateDistanceA and GenerateDistanceB read the current count fields, so
                    // those must be set before this initializer runs.
                    Scheme nextScheme = new Scheme
                    {
                        WidthPositions = _currentWidthPositions,
                        LengthPositions = _currentLengthPositions,
                        DistanceA = GenerateDistanceA(),
                        DistanceB = GenerateDistanceB()
                    };
                    // Example: AreaWidth 6 with 2 positions and a step of 0 gives B = 2, which
                    // leaves 4 and places each outer diffuser 2 from its wall.
                    var actualAreaWidth = AreaWidth - (_currentWidthPositions - 1) * nextScheme.DistanceB;
                    var actualAreaLength = AreaLength - (_currentLengthPositions - 1) * nextScheme.DistanceA;
                    nextScheme.OffsetX1 = actualAreaWidth / 2;
                    nextScheme.OffsetY1 = actualAreaLength / 2;
                    // For one position X1 and X2 are both AreaWidth / 2; for more positions, X2 is
                    // taken from the remaining width below and again equals X1.
                    nextScheme.OffsetX2 = AreaWidth - nextScheme.OffsetX1;
                    nextScheme.OffsetY2 = AreaLength - nextScheme.OffsetY1;
                    if (_currentWidthPositions > 1)
                    {
                        nextScheme.OffsetX2 = actualAreaWidth - nextScheme.OffsetX1;
                    }
                    if (_currentLengthPositions > 1)
                    {
                        nextScheme.OffsetY2 = actualAreaLength - nextScheme.OffsetY1;
                    }
                    if (!ValidateScheme(nextScheme))
                    {
                        // Offsets only shrink as counts grow, so the first invalid layout ends this
                        // row; the next column count starts again.
                        break;
                    }
                    yield return nextScheme;

                    _currentLengthPositions++;
                }

                _currentWidthPositions++;
            }
        }

        /// <summary>
        /// Each of the four wall offsets must reach the minimum; no upper limit is checked.
        /// </summary>
        private bool ValidateScheme(Scheme nextScheme)
        {
            if (nextScheme.OffsetX1 < _minDistanceToWall) { return false; }
            if (nextScheme.OffsetX2 < _minDistanceToWall) { return false; }
            if (nextScheme.OffsetY1 < _minDistanceToWall) { return false; }
            if (nextScheme.OffsetY2 < _minDistanceToWall) { return false; }
            return true;
        }

        /// <summary>
        /// One position along the length has no spacing; otherwise the length is split into count +
        /// 1 parts, SymmetricStepForVertical is added, and the result is rounded to one decimal.
        /// </summary>
        private double GenerateDistanceA()
        {
            if (_currentLengthPositions == 1)
            {
                return 0;
            }

            return Math.Round(AreaLength / (_currentLengthPositions + 1) + SymmetricStepForVertical, 1);
        }

        /// <summary>
        /// Applies the same rule across the width, adding the same vertical step.
        /// </summary>
        private double GenerateDistanceB()
        {
            if (_currentWidthPositions == 1)
            {
                return 0;
            }

            if (_currentWidthPositions > 1)
            {
                return Math.Round(AreaWidth / (_currentWidthPositions + 1) + SymmetricStepForVertical, 1);
            }

            return _initialDistanceA;
        }
    }
}
