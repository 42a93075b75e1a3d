/*
 * Identifies a calculation item by technical property id and target. Equality, hashing and
 * ordering all use one string, "{id}#{target}", which is built once in the constructor. So two
 * keys built separately from the same pair are equal and hash alike, and a fresh key can look up
 * an existing item in a dictionary.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using System;

namespace CYSADEX.Business.Product.Calculation
{
	public class CalculatorItemKey : IComparable, IComparable<CalculatorItemKey>, IEquatable<CalculatorItemKey>
	{
		private readonly Guid _technicalPropertyId;
		private readonly TechnicalPropertyTarget _target;
		private readonly string _key;

		private CalculatorItemKey() { }

		public CalculatorItemKey(Guid technicalPropertyId, TechnicalPropertyTarget target)
		{
			this._technicalPropertyId = technicalPropertyId;
			this._target = target;
			// The id's default format has a fixed length, so comparing these strings orders keys
			// by the id text first and then by the target's enum name; for example, "…#Value"
			// sorts before "…#ValueMax".
			this._key = $"{this._technicalPropertyId}#{this._target}";
		}

		public Guid TechnicalPropertyId
		{
			get
			{
				return _technicalPropertyId;
			}
		}

		public TechnicalPropertyTarget Target
		{
			get
			{
				return _target;
			}
		}

		public int CompareTo(object obj)
		{
			if (obj == null)
				return 1;

			CalculatorItemKey otherKey = obj as CalculatorItemKey;
			if (otherKey != null)
				return this.CompareTo(otherKey);

			throw new ArgumentException("Object is not a comparable.");
		}

		public int CompareTo(CalculatorItemKey other)
		{
			if (other == null)
				return 1;

			return this._key.CompareTo(other._key);
		}

		public override bool Equals(object obj)
		{
			if (obj == null)
				return false;

			CalculatorItemKey keyObj = obj as CalculatorItemKey;
			if (keyObj == null)
				return false;
			else
				return Equals(keyObj);
		}

		public bool Equals(CalculatorItemKey other)
		{
			if (other == null)
				return false;

			if (this._key == other._key)
				return true;

			return false;
		}

		public override int GetHashCode()
		{
			return _key.GetHashCode();
		}

		public static bool operator ==(CalculatorItemKey key1, CalculatorItemKey key2)
		{
			if (((object)key1 == null) || ((object)key2 == null))
				return Object.Equals(key1, key2);

			return key1.Equals(key2);
		}

		public static bool operator !=(CalculatorItemKey key1, CalculatorItemKey key2)
		{
			// Here == on the operands calls the overloaded operator above, which handles nulls
			// through Object.Equals.
			if (key1 == null || key2 == null)
				return !Object.Equals(key1, key2);

			return !(key1.Equals(key2));
		}

		public override string ToString()
		{
			return _key;
		}
	}
}
