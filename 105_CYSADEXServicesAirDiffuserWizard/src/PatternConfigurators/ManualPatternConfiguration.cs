/*
 * Produces the one scheme of a manual arrangement without a raster, taking counts, distances A and
 * B and wall offsets straight from the room's arrangement data. The constructor replaces the
 * totals and distances the base class derived. NextScheme yields that scheme only if the
 * B-direction and A-direction checks accept it against the product's distance limits; otherwise
 * the sequence is empty.
 */
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
	public class ManualPatternConfiguration: PatternConfiguration
	{
		public ManualPatternConfiguration(
			RoomWizardDataBase wizardData,
			ProductWrapper genericProduct) : base(wizardData, genericProduct)
		{
			// TotalLengthPositions is read from ElementsInWidth and TotalWidthPositions from
			// ElementsInLength, overwriting the counts the base constructor derived from the room
			// size.
			TotalLengthPositions = (int) wizardData.ArrangementData.ElementsInWidth.Value;
			TotalWidthPositions = (int)wizardData.ArrangementData.ElementsInLength.Value;

			_initialDistanceA = wizardData.ArrangementData.A.Value;
			_initialDistanceB = wizardData.ArrangementData.B.Value;
		}

		public override IEnumerable<Scheme> NextScheme()
		{	
			// Both counters start at their totals and rise by one, so each loop body runs once and
			// at most one scheme is yielded.
			_currentLengthPositions = TotalLengthPositions;
			while(_currentLengthPositions <= TotalLengthPositions)
			{
				_currentWidthPositions = TotalWidthPositions;
				while (_currentWidthPositions <= TotalWidthPositions)
				{
					var nextScheme = new Scheme
					{
						WidthPositions = _currentWidthPositions,
						LengthPositions = _currentLengthPositions,
						DistanceA = _initialDistanceA,
						DistanceB = _initialDistanceB,
					};

					nextScheme.OffsetX1 = _wizardData.ArrangementData.X1.Value;
					nextScheme.OffsetY1 = _wizardData.ArrangementData.Y1.Value;
					nextScheme.OffsetX2 = _wizardData.ArrangementData.X2;
					nextScheme.OffsetY2 = _wizardData.ArrangementData.Y2;

					// A failed check ends the whole sequence with yield break; no other count is
					// tried.
					if (!IsValidArrangementInBDirection(nextScheme))
					{
						yield break;
					}

					if (!IsValidArrangementInADirection(nextScheme))
					{
						yield break;
					}

					yield return nextScheme;
					_currentWidthPositions++;
				}

				_currentLengthPositions++;
			}

			yield break;
		}

		private bool IsValidArrangementInBDirection(Scheme scheme)
		{
			// With more than one width position B must be at least 2; a NaN B passes because
			// comparisons with NaN are false.
			if (_currentWidthPositions > 1 && scheme.DistanceB < 2)
			{
				return false;
			}
			// Is B less than max?
			
			if (!Double.IsNaN(_genericProduct.DistanceBProperty.ValueMax) || !Double.IsNaN(_genericProduct.DistanceAProperty.ValueMax))
			{
				// The B limit is the product's B maximum, or the A maximum when the B maximum is
				// NaN.
				if (scheme.DistanceB > (Double.IsNaN(_genericProduct.DistanceBProperty.ValueMax) ? _genericProduct.DistanceAProperty.ValueMax : _genericProduct.DistanceBProperty.ValueMax))
				{
					return false;
				}
			}

			// Is X less than maximum, if it exists?
			if (!Double.IsNaN(_genericProduct.DistanceXProperty.ValueMax) && scheme.OffsetX1 > _genericProduct.DistanceXProperty.ValueMax)
			{
				return false;
			}

			// Is X at least more than minimum
			if (scheme.OffsetX1 < _genericProduct.DistanceXProperty.ValueMin || scheme.OffsetX2 < _genericProduct.DistanceXProperty.ValueMin)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Applies the B-direction checks to distance A and the Y offsets; both offsets are again
		/// measured against the product's DistanceX limits.
		/// </summary>
		private bool IsValidArrangementInADirection(Scheme scheme)
		{
			// Is A less than ValueMax, if it exists
			if (!double.IsNaN(_genericProduct.DistanceAProperty.ValueMax) && scheme.DistanceA > _genericProduct.DistanceAProperty.ValueMax)
			{
				return false;
			}

			// Limits apply only when set: a NaN ValueMax skips its check, and a NaN ValueMin makes
			// the < comparison false, so the value passes.
			if (scheme.DistanceA < _genericProduct.DistanceAProperty.ValueMin)
			{
				return false;
			}

			// Is Y less than maximum, if it exists?
			if (!Double.IsNaN(_genericProduct.DistanceXProperty.ValueMax) && scheme.OffsetY1 > _genericProduct.DistanceXProperty.ValueMax)
			{
				return false;
			}

			// Is Y at least more than minimum
			if (scheme.OffsetY1 < _genericProduct.DistanceXProperty.ValueMin || scheme.OffsetY2 < _genericProduct.DistanceXProperty.ValueMin)
			{
				return false;
			}

			return true;
		}
	}
}
