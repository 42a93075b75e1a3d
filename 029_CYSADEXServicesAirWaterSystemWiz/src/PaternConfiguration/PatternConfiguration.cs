/*
 * Holds the room area, product spacing and position counts shared by the pattern generators, which
 * list candidate schemes through NextScheme. The constructor derives defaults from the product:
 * the wall gap from DistanceXProperty, effective areas shrunk by twice that gap, spacings A and B,
 * and how many positions fit each way. Subclasses may overwrite any of these.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration
{
    public abstract class PatternConfiguration
    {
        #region Protected

        protected ProductWrapper _genericProduct;

        protected RoomWizardDataBase _wizardData;

        protected double _initialDistanceA;

        protected double _initialDistanceB;

        protected double _minDistanceToWall;

        /// <summary>
        /// Loop counters that NextScheme reassigns before use.
        /// </summary>
        protected int _currentWidthPositions = 1;

        protected int _currentLengthPositions = 1;

        #endregion

        public double AreaWidth { get; set; }

        public double EffectiveAreaWidth { get; set; }

        public double AreaLength { get; set; }

        public double EffectiveAreaLength { get; set; }

        public int TotalWidthPositions { get; set; }

        public int TotalLengthPositions { get; set; }

        public double EffectiveLength
        {
            get
            {
                // Vertical orientation measures across the width; any other orientation measures
                // along the length.
                return _wizardData.ArrangementData.Orientation == eOrientation.Vertical ? EffectiveAreaWidth : EffectiveAreaLength;
            }
        }

        public double SymmetricStepForHorizontal { get; set; } = 0.1;

        public double SymmetricStepForVertical { get; set; } = 0.1;


        protected PatternConfiguration(RoomWizardDataBase wizardData, ProductWrapper genericProduct)
        {
            _minDistanceToWall = genericProduct.DistanceXProperty.Value;
            AreaWidth = wizardData.ArrangementData.Width.Value;
            AreaLength = wizardData.ArrangementData.Length.Value;
            EffectiveAreaWidth = Math.Ceiling(AreaWidth - 2*_minDistanceToWall);
            EffectiveAreaLength = Math.Ceiling(AreaLength - 2*_minDistanceToWall);
            _initialDistanceA = genericProduct.DistanceAProperty.Value;
            // A NaN DistanceB falls back to DistanceA, which gives equal spacing both ways.
            _initialDistanceB = double.IsNaN(genericProduct.DistanceBProperty.Value) ? _initialDistanceA : genericProduct.DistanceBProperty.Value;
            // Rounded up: an effective width of 4500 with B 1200 gives 3.75, so 4 positions.
            TotalWidthPositions = (int) Math.Ceiling(EffectiveAreaWidth/_initialDistanceB);
            TotalLengthPositions = (int) Math.Ceiling(EffectiveAreaLength/_initialDistanceA);
            _genericProduct = genericProduct;
            _wizardData = wizardData;
        }

        public abstract IEnumerable<Scheme> NextScheme();
    }
}
