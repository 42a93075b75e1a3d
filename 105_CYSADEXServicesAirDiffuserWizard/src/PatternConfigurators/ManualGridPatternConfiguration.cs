/*
 * Checks one user-entered grid layout against the same rules the automatic grid search applies,
 * and yields it or yields nothing. The width values are read and validated first, then the length
 * values. Any failed check ends the enumeration, and a layout that passes is copied into a new
 * scheme.
 */
using System.Collections.Generic;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
    public class ManualGridPatternConfiguration : AutomaticGridPatternConfiguration
    {
        public ManualGridPatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct) : base(wizardData, genericProduct)
        {
        }

        public override IEnumerable<Scheme> NextScheme()
        {
            // As in the automatic search, a diffuser larger than a raster plate rules out any
            // layout.
            if (DiffuserDimension > SizeX || DiffuserDimension > SizeY) yield break;

            Scheme nextScheme = new Scheme();

            _currentWidthPositions = 0;
            nextScheme.DistanceB = _wizardData.ArrangementData.B.Value;
            nextScheme.OffsetX1 = _wizardData.ArrangementData.X1.Value;
            nextScheme.OffsetX2 = _wizardData.ArrangementData.X2;
            _currentWidthPositions = (int) _wizardData.ArrangementData.ElementsInWidth.Value;
            // X1 must put the diffuser in the middle of a plate.
            if (!IsDiffuserInMiddle(_wizardData.ArrangementData.X1.Value, _wizardData.RasterData.OffsetX.Value, SizeX))
                yield break;
            if (!IsValidArrangementInBDirection(nextScheme))
                yield break;
            if (!IsValidSchemeByB(nextScheme)) yield break;

            nextScheme.DistanceA = _wizardData.ArrangementData.A.Value;
            nextScheme.OffsetY1 = _wizardData.ArrangementData.Y1.Value;
            nextScheme.OffsetY2 = _wizardData.ArrangementData.Y2;
            _currentLengthPositions = (int) _wizardData.ArrangementData.ElementsInLength.Value;
            // Y1 must likewise be centred in a plate along the length.
            if (!IsDiffuserInMiddle(_wizardData.ArrangementData.Y1.Value, _wizardData.RasterData.OffsetY.Value, SizeY))
                yield break;
            if (!IsValidArrangementInADirection(nextScheme)) yield break;
            if (!IsValidSchemeByA(nextScheme))
                yield break;

            yield return new Scheme
            {
                LengthPositions = _currentLengthPositions,
                WidthPositions = _currentWidthPositions,
                DistanceA = nextScheme.DistanceA,
                DistanceB = nextScheme.DistanceB,
                OffsetX1 = nextScheme.OffsetX1,
                OffsetX2 = nextScheme.OffsetX2,
                OffsetY1 = nextScheme.OffsetY1,
                OffsetY2 = nextScheme.OffsetY2
            };
        }

        /// <summary>
        /// The offset past the raster offset, taken modulo the plate size, must be exactly half a
        /// plate: plate 0.6, raster offset 0.2 and offset 1.1 give 0.9 % 0.6 = 0.3 = 0.6 / 2.
        /// Decimal keeps that remainder exact.
        /// </summary>
        private bool IsDiffuserInMiddle(double offset, double addOffset, double gridPlate)
        {
            return ToDecimal(gridPlate / 2) == ToDecimal(offset - addOffset) % ToDecimal(gridPlate);
        }
    }
}
