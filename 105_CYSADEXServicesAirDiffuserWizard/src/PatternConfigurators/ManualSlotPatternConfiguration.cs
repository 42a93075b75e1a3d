/*
 * Builds the one scheme of a manual slot arrangement, where diffusers run as single slots or as
 * segments along an orientation. The constructor calls SetInitialPatternValues, which fills in
 * counts, distances A and B, wall distance, effective area and total slot count from the
 * arrangement data. NextScheme yields one scheme with those values and with offsets from
 * AdjustOffset, but only if IsValidScheme accepts it; under automatic arrangement it yields
 * nothing. AdjustOffset, GenerateDistanceA and GenerateDistanceB are virtual, so subclasses can
 * change offsets and distances while the loop stays the same.
 */
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using System;
using System.Collections.Generic;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
{
	public class ManualSlotPatternConfiguration : PatternConfiguration
	{
		/// <summary>
		/// Product of the two position counts; 2 in width and 3 in length give 6.
		/// </summary>
		protected int _totalSlots;
		public ManualSlotPatternConfiguration(
			RoomWizardDataBase wizardData,
			ProductWrapper genericProduct) : base(wizardData, genericProduct)
		{
			SetInitialPatternValues(wizardData.ArrangementData.Orientation);
		}

		protected virtual void SetInitialPatternValues(eOrientation orientation)
		{
			// The switch reads the orientation from the wizard data; any orientation other than
			// Horizontal or Vertical keeps the counts the base constructor computed.
			switch (_wizardData.ArrangementData.Orientation)
			{
				case eOrientation.Horizontal:
					// A Single slot type fixes the count across the orientation to 1: horizontal
					// single gives one width position and ElementsInLength length positions.
					TotalWidthPositions = _wizardData.ArrangementData.SlotType == eSlotType.Single ? 1 : (int)_wizardData.ArrangementData.ElementsInWidth.Value;
					TotalLengthPositions = (int)_wizardData.ArrangementData.ElementsInLength.Value;
				break;
				case eOrientation.Vertical:
					TotalWidthPositions = (int)_wizardData.ArrangementData.ElementsInWidth.Value;
					TotalLengthPositions = _wizardData.ArrangementData.SlotType == eSlotType.Single ? 1 : (int)_wizardData.ArrangementData.ElementsInLength.Value;
				break;
			}

			if (_wizardData.ArrangementData.Orientation == eOrientation.Horizontal || _wizardData.ArrangementData.SlotType == eSlotType.Single)
			{
				_initialDistanceA = _wizardData.ArrangementData.A.Value;
				_initialDistanceB = _wizardData.ArrangementData.B.Value;
			}
			else
			{
				// Vertical segment arrangements take A from the room's B and B from the room's A.
				_initialDistanceB = _wizardData.ArrangementData.A.Value;
				_initialDistanceA = _wizardData.ArrangementData.B.Value;
			}

			// The smaller wall gap replaces the base class's product-derived wall distance: Y1 and
			// Y2 are used when horizontal, X1 and X2 otherwise.
			if (_wizardData.ArrangementData.Orientation == eOrientation.Horizontal)
			{
				_minDistanceToWall = Math.Min(_wizardData.ArrangementData.Y1.Value, _wizardData.ArrangementData.Y2);
			}
			else
			{
				_minDistanceToWall = Math.Min(_wizardData.ArrangementData.X1.Value, _wizardData.ArrangementData.X2);
			}

			// Single slots use the full room area; segments shrink only the dimension whose wall
			// gaps were measured.
			if (_wizardData.ArrangementData.SlotType == eSlotType.Single)
			{
				EffectiveAreaWidth = AreaWidth;
				EffectiveAreaLength = AreaLength;
			}
			else
			{
				if (_wizardData.ArrangementData.Orientation == eOrientation.Horizontal)
				{
					// Keep in mind total area to be used plus a min distance A on top and bottom.
					EffectiveAreaWidth = AreaWidth;
					// Example: length 10.3 and smallest gap 1.2 give 10.3 - 2.4 = 7.9.
					EffectiveAreaLength = AreaLength - 2 * _minDistanceToWall;
				}
				else
				{
					// Vertical example: width 6.0 with smallest gap 0.8 gives 4.4.
					EffectiveAreaWidth = AreaWidth - 2 * _minDistanceToWall;
					EffectiveAreaLength = AreaLength;
				}
			}
			
			// Total slots = which position we're at for both width and length combined.
			_totalSlots = TotalLengthPositions * TotalWidthPositions;
		}

		public override IEnumerable<Scheme> NextScheme()
		{
			// Under automatic arrangement the sequence is empty.
			if (_wizardData.ArrangementData.AutomaticalArrangement)
			{
				yield break;
			}
			
			// Counters start at the totals, so the loops run once and yield at most one scheme; an
			// invalid scheme ends the sequence.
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
						DistanceA = GenerateDistanceA(_wizardData.ArrangementData.Orientation),
						DistanceB = GenerateDistanceB(_wizardData.ArrangementData.Orientation),
						Slots = _totalSlots,
					};

					AdjustOffset(nextScheme);
					
					if (!IsValidScheme(nextScheme))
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

		/// <summary>
		/// Copies the room's four wall offsets unchanged; overrides may place them differently.
		/// </summary>
		protected virtual void AdjustOffset(Scheme nextScheme)
		{
			nextScheme.OffsetX1 = _wizardData.ArrangementData.X1.Value;
			nextScheme.OffsetY1 = _wizardData.ArrangementData.Y1.Value;
			nextScheme.OffsetX2 = _wizardData.ArrangementData.X2;
			nextScheme.OffsetY2 = _wizardData.ArrangementData.Y2;
		}

		/// <summary>
		/// Slots laid end to end must fit EffectiveLength, which is EffectiveAreaWidth for
		/// Horizontal and EffectiveAreaLength otherwise; size 1.2 times 6 slots is 7.2 and fits
		/// 7.9, and a Single slot type counts one slot.
		/// </summary>
		protected bool IsValidScheme(Scheme scheme)
		{
			// Does this arrangement work?
			if (_genericProduct.GridRelevantSize * (_wizardData.ArrangementData.SlotType == eSlotType.Single ? 1 : scheme.Slots) >
				EffectiveLength)
			{
				return false;
			}

			// Segments also need B to be NaN or larger than the grid size, and a single grid must
			// be strictly smaller than EffectiveLength.
			if (_wizardData.ArrangementData.SlotType == eSlotType.Segment)
			{
				// Is B not greater than the size of the grid, or does the grid not fit?
				if ((!Double.IsNaN(scheme.DistanceB) && !(_genericProduct.GridRelevantSize < scheme.DistanceB)) ||
					!(_genericProduct.GridRelevantSize < EffectiveLength))
				{
					return false;
				}
			}

			return true;
		}
		
		/// <summary>
		/// Returns the distances SetInitialPatternValues chose; overrides can derive them from the
		/// orientation instead.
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
