using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using System;
using System.Collections.Generic;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
	/// <summary>
	/// Base for pattern generators: holds room sizes, position counts and initial distances read
	/// from product and wizard data.
	/// </summary>
	public abstract class PatternConfiguration
	{
		protected ProductWrapper _genericProduct;
		protected RoomWizardDataBase _wizardData;

		/// <summary>
		/// Full width of room.
		/// </summary>
		public double AreaWidth { get; set; }
		
		/// <summary>
		/// Usable width of room, within which the product will be placed in strategies.
		/// </summary>
		public double EffectiveAreaWidth { get; set; }

		/// <summary>
		/// Full length of room.
		/// </summary>
		public double AreaLength { get; set; }
		
		/// <summary>
		/// Usable length of room, within which the product will be placed in strategies.
		/// </summary>
		public double EffectiveAreaLength { get; set; }

		/// <summary>
		/// Total positions which result from a max number of positions in the X direction of the room.
		/// </summary>
		public int TotalWidthPositions { get; set; }

		/// <summary>
		/// Total positions which result from a max number of positions in the Y direction of the room.
		/// </summary>
		public int TotalLengthPositions { get; set; }

		protected int _currentWidthPositions = 1;

		protected int _currentLengthPositions = 1;

		protected double _initialDistanceA;
		protected double _initialDistanceB;
		
		/// <summary>
		/// Step sizes for symmetric placement; their default is 0.1.
		/// </summary>
		public double SymmetricStepForHorizontal { get; set; } = 0.1;

		public double SymmetricStepForVertical { get; set; } = 0.1;

		/// <summary>
		/// Effective length along the slot: width for horizontal, length otherwise.
		/// </summary>
		public double EffectiveLength => 
			_wizardData.ArrangementData.Orientation == eOrientation.Horizontal ? 
				EffectiveAreaWidth : EffectiveAreaLength;

		protected double _minDistanceToWall;

		protected PatternConfiguration(
			RoomWizardDataBase wizardData,
			ProductWrapper genericProduct)
		{
			// Product X distance is the default wall gap on every side; subclasses may replace it.
			_minDistanceToWall = genericProduct.DistanceXProperty.Value;
			AreaWidth = wizardData.ArrangementData.Width.Value;
			AreaLength = wizardData.ArrangementData.Length.Value;

			// Effective = What should be used
			EffectiveAreaWidth = AreaWidth - (2 * _minDistanceToWall);
			EffectiveAreaLength = AreaLength - (2 * _minDistanceToWall);

			_initialDistanceA = genericProduct.DistanceAProperty.Value;
			// Without a product B, B falls back to A.
			_initialDistanceB = Double.IsNaN(genericProduct.DistanceBProperty.Value) ? 
				_initialDistanceA : genericProduct.DistanceBProperty.Value;

			// Positions across the width are spaced by B and along the length by A; e.g. 8 / 2.5
			// rounds up to 4. A zero distance gives infinity, which the int cast does not turn
			// into a usable count.
			TotalWidthPositions = (int)Math.Ceiling(EffectiveAreaWidth / _initialDistanceB);
			TotalLengthPositions = (int)Math.Ceiling(EffectiveAreaLength / _initialDistanceA);

			_genericProduct = genericProduct;
			_wizardData = wizardData;
		}

		public abstract IEnumerable<Scheme> NextScheme();
	}
}
