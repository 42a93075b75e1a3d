/*
 * Equality comparer that treats two items as equal when a key selector, supplied by the caller,
 * yields equal keys under the key type's default comparer. Two nulls are equal, a single null is
 * not, and a null item hashes to 0.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.Calculation
{
	public class GenericEqualityComparer<TItem, TKey> : EqualityComparer<TItem>
	{
		private readonly Func<TItem, TKey> getKey;
		private readonly EqualityComparer<TKey> keyComparer;

		public GenericEqualityComparer(Func<TItem, TKey> getKey)
		{
			this.getKey = getKey;
			this.keyComparer = EqualityComparer<TKey>.Default;
		}

		public override bool Equals(TItem x, TItem y)
		{
			if (x == null && y == null)
				return true;

			if (x == null || y == null)
				return false;

			return this.keyComparer.Equals(this.getKey(x), this.getKey(y));
		}

		public override int GetHashCode(TItem obj)
		{
			if (obj == null)
				return 0;

			return this.keyComparer.GetHashCode(this.getKey(obj));
		}
	}
}
