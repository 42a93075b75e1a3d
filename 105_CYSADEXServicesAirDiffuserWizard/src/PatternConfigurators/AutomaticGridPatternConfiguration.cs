/*
 * Enumerates diffuser layouts that are snapped to a ceiling raster, counting in whole raster
 * plates before converting the results to lengths. The constructor counts the plates that fit
 * across the width and the length after the raster offset. NextScheme then raises the number of
 * positions across the width in an outer loop and along the length in an inner loop. For each
 * count, GenerateOffsetFromWall widens the plate spacing until the wall offset ends on half a
 * plate, so each diffuser sits in the middle of a plate. The result is scaled by the raster size
 * and checked against the product's distance limits. All schemes are built in one shared container
 * and copied out on each yield.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    public class AutomaticGridPatternConfiguration : PatternConfiguration
    {
        /// <summary>
        /// Holds the spacing and the wall offset in raster-plate units, before they are scaled to
        /// lengths.
        /// </summary>
        private class GridSide
        {
            public double Offset { get; set; }
            public double PlatesDistance { get; set; }
        }

        /// <summary>
        /// Counts whole plates after the raster offset, truncated: area width 4.0, offset 0.2 and
        /// plate 0.6 give 3.8 / 0.6 = 6.33, so 6.
        /// </summary>
        private readonly int numberOfPlatesWidth;
        private readonly int numberOfPlatesLength;

        /// <summary>
        /// Holds the product's grid-relevant size; NextScheme yields nothing when it exceeds either
        /// plate size.
        /// </summary>
        public double DiffuserDimension { get; set; }
        public double SizeX { get; set; }
        public double SizeY { get; set; }

        public AutomaticGridPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
        {
            DiffuserDimension = genericProduct.GridRelevantSize;
            SizeX = wizardData.RasterData.SizeX.Value;
            SizeY = wizardData.RasterData.SizeY.Value;
            numberOfPlatesWidth = (int) ((AreaWidth - _wizardData.RasterData.OffsetX.Value) / SizeX);
            numberOfPlatesLength = (int) ((AreaLength - _wizardData.RasterData.OffsetY.Value) / SizeY);
            // The wall limit is the product's DistanceX minimum, the same value that
            // IsValidArrangementInBDirection and IsValidSchemeByA also check directly.
            _minDistanceToWall = _genericProduct.DistanceXProperty.ValueMin;
            
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            // A diffuser larger than one raster plate in either direction cannot sit inside a
            // plate, so no layout is produced.
            if (DiffuserDimension > SizeX || DiffuserDimension > SizeY) yield break;

            Scheme containerScheme = new Scheme();

            _currentWidthPositions = 0;
            do
            {
                // With an even plate count only even position counts come out, starting at 2; this
                // parity rule is what lets GenerateOffsetFromWall reach a half-plate offset.
                _currentWidthPositions = GenerateNumberOfPlacements(_currentWidthPositions, numberOfPlatesWidth);
                // The plate division is integer division, so 6 plates with 2 positions give 6 / 3
                // = 2 plates between diffusers.
                containerScheme.DistanceB = _currentWidthPositions == 1 ? 0 : Math.Round((double)(numberOfPlatesWidth / (_currentWidthPositions + 1)), 0);
                // Example: 6 plates, 2 positions and spacing 2 give the offset (6 - 2) / 2 = 2, a
                // whole plate, so the spacing becomes 3 and the offset 1.5.
                GridSide containerGrindSide = GenerateOffsetFromWall(numberOfPlatesWidth, containerScheme.DistanceB, _currentWidthPositions);
                containerScheme.OffsetX1 = containerGrindSide.Offset;
                containerScheme.DistanceB = containerGrindSide.PlatesDistance;
                // A spacing that leaves no room for the diffusers skips this count; continue in a
                // do-while goes straight to the loop condition.
                if (numberOfPlatesWidth - containerScheme.DistanceB * (_currentWidthPositions - 1) < 0)
                {
                    continue;
                }

                // Converts plate units to lengths; adding OffsetX / SizeX before scaling makes the
                // result plates * SizeX + OffsetX, e.g. (1.5 + 0.2 / 0.6) * 0.6 = 1.1.
                containerScheme.DistanceB *= _wizardData.RasterData.SizeX.Value;
                containerScheme.OffsetX1 += _wizardData.RasterData.OffsetX.Value / SizeX;
                containerScheme.OffsetX1 *= _wizardData.RasterData.SizeX.Value;
                containerScheme.OffsetX2 = containerScheme.OffsetX1;

                // A wall offset below the minimum ends the whole enumeration, not just this count.
                if (!IsValidArrangementInBDirection(containerScheme))
                {
                    break;
                }

                // A failed limit or raster-fit check only skips this count.
                if (!IsValidSchemeByB(containerScheme))
                {
                    continue;
                }

                // Starting at 1 when the width has one position makes the first length count at
                // least 2, so a 1×1 layout never appears.
                _currentLengthPositions = _currentWidthPositions == 1 ? 1 : 0;
                do
                {
                    _currentLengthPositions = GenerateNumberOfPlacements(_currentLengthPositions, numberOfPlatesLength);
                    containerScheme.DistanceA = _currentLengthPositions == 1
                        ? 0
                        : Math.Round((double)(numberOfPlatesLength / (_currentLengthPositions + 1)), 0);
                    // Widens the spacing one plate at a time until it reaches the product's
                    // VH1Property value; a single position has no spacing and stays at 0.
                    while (_currentLengthPositions != 1 && (containerScheme.DistanceA * SizeY) < _genericProduct.VH1Property.Value)
                    {
                        containerScheme.DistanceA += 1;
                    }
                    GridSide grindSige = GenerateOffsetFromWall(numberOfPlatesLength, containerScheme.DistanceA, _currentLengthPositions);
                    containerScheme.OffsetY1 = grindSige.Offset;
                    containerScheme.DistanceA = grindSige.PlatesDistance;

                    if (numberOfPlatesLength - containerScheme.DistanceA * (_currentLengthPositions - 1) < 0)
                    {
                        continue;
                    }
                    containerScheme.DistanceA *= _wizardData.RasterData.SizeY.Value;
                    containerScheme.OffsetY1 += _wizardData.RasterData.OffsetY.Value / SizeY;
                    containerScheme.OffsetY1 *= _wizardData.RasterData.SizeY.Value;
                    containerScheme.OffsetY2 = containerScheme.OffsetY1;

                    // Here break leaves only the length loop, and control returns to the width
                    // loop's condition.
                    if (!IsValidArrangementInADirection(containerScheme))
                    {
                        break;
                    }

                    if (!IsValidSchemeByA(containerScheme))
                    {
                        continue;
                    }

                    // A fresh copy is yielded because containerScheme keeps changing as the loops
                    // advance.
                    yield return new Scheme
                    {
                        WidthPositions = _currentWidthPositions,
                        LengthPositions = _currentLengthPositions,
                        DistanceA = containerScheme.DistanceA,
                        DistanceB = containerScheme.DistanceB,
                        OffsetX1 = containerScheme.OffsetX1,
                        OffsetX2 = containerScheme.OffsetX2,
                        OffsetY1 = containerScheme.OffsetY1,
                        OffsetY2 = containerScheme.OffsetY2
                    };
                } while (IsValidArrangementInADirection(containerScheme));
            } while (IsValidArrangementInBDirection(containerScheme));
        }

        /// <summary>
        /// The offset is half the plates left after the spacings. Because (total - d(n-1)) / 2 is
        /// whole exactly when the numerator is even, the loop raises the spacing until the
        /// numerator is odd and the offset ends in .5. With one position the offset is total / 2,
        /// and a single position is only produced for odd totals, so the loop ends at once.
        /// </summary>
        private GridSide GenerateOffsetFromWall(int totalPlacementsNumber, double platesDistance, int currentPlacementNumber)
        {
            GridSide returnValue = new GridSide
            {
                PlatesDistance = platesDistance
            };
            returnValue.Offset = (totalPlacementsNumber - returnValue.PlatesDistance * (currentPlacementNumber - 1)) / 2;
            while (returnValue.Offset / 0.5 % 2 == 0)
            {
                returnValue.PlatesDistance += 1;
                returnValue.Offset = (totalPlacementsNumber - returnValue.PlatesDistance * (currentPlacementNumber - 1)) / 2;
            }

            return returnValue;
        }

        /// <summary>
        /// Increments the count once, then again while the result is odd and the total even;
        /// starting from 0 with 6 plates this gives 2, and then 4.
        /// </summary>
        private int GenerateNumberOfPlacements(int currentPlacementNumber, int totalPlacementsNumber)
        {
            do
            {
                currentPlacementNumber++;
            } while ((currentPlacementNumber % 2) == 1 && (totalPlacementsNumber % 2) == 0);
            return currentPlacementNumber;
        }

        /// <summary>
        /// Remainders are taken in decimal because Convert.ToDecimal keeps 15 significant digits,
        /// so 1.8 % 0.6 is exactly 0, whereas in double it leaves a tiny remainder.
        /// </summary>
        protected decimal ToDecimal(double value)
        {
            return Convert.ToDecimal(value);
        }

        /// <summary>
        /// Both X offsets must reach the product's DistanceX minimum and the wall minimum.
        /// </summary>
        protected bool IsValidArrangementInBDirection(Scheme scheme)
        {
            if (scheme.OffsetX1 < _genericProduct.DistanceXProperty.ValueMin ||
                scheme.OffsetX2 < _genericProduct.DistanceXProperty.ValueMin)
            {

                return false;
            }
            
            if (scheme.OffsetX1 < _minDistanceToWall) { return false; }
            if (scheme.OffsetX2 < _minDistanceToWall) { return false; }

            return true;
        }

        protected bool IsValidSchemeByB(Scheme scheme)
        {
            // When DistanceB's maximum is not defined, the ternary inside falls back to
            // DistanceA's maximum.
            if (!double.IsNaN(_genericProduct.DistanceBProperty.ValueMax) || !double.IsNaN(_genericProduct.DistanceAProperty.ValueMax))
            {
                if (scheme.DistanceB > (double.IsNaN(_genericProduct.DistanceBProperty.ValueMax) 
                    ? _genericProduct.DistanceAProperty.ValueMax 
                    : _genericProduct.DistanceBProperty.ValueMax)) return false;
            }
            // The X maximum is applied only when it is defined.
            if (!double.IsNaN(_genericProduct.DistanceXProperty.ValueMax) && scheme.OffsetX1 > _genericProduct.DistanceXProperty.ValueMax) return false;

            // The spacing must be a whole number of plates: 1.8 passes with plate 0.6, while 1.5
            // fails.
            bool plateFits = ToDecimal(scheme.DistanceB) % ToDecimal(SizeX) == decimal.Zero;
            if (!plateFits)
            {
                return false;
            }

            return true;
        }
        
        /// <summary>
        /// Checks the upper limits for spacing A and the Y offset, each only when defined, and the
        /// wall minimum for both Y offsets; it also drives the length loop's condition.
        /// </summary>
        protected bool IsValidArrangementInADirection(Scheme scheme)
        {
            if (!double.IsNaN(_genericProduct.DistanceAProperty.ValueMax) && scheme.DistanceA > _genericProduct.DistanceAProperty.ValueMax) return false;
            if (!double.IsNaN(_genericProduct.DistanceXProperty.ValueMax) && scheme.OffsetY1 > _genericProduct.DistanceXProperty.ValueMax) return false;
            if (scheme.OffsetY1 < _minDistanceToWall) { return false; }
            if (scheme.OffsetY2 < _minDistanceToWall) { return false; }
            return true;
        }

        /// <summary>
        /// Checks the lower limits and the raster fit for the length direction, mirroring the
        /// B-direction checks.
        /// </summary>
        protected bool IsValidSchemeByA(Scheme scheme)
        {
            if (scheme.DistanceA < _genericProduct.DistanceAProperty.ValueMin) { return false; }
            if (scheme.OffsetY1 < _genericProduct.DistanceXProperty.ValueMin ||
                scheme.OffsetY2 < _genericProduct.DistanceXProperty.ValueMin) return false;
            bool plateFits = ToDecimal(scheme.DistanceA) % ToDecimal(SizeY) == decimal.Zero;
            if (!plateFits)
            {
                return false;
            }

            return true;
        }
    }
}
