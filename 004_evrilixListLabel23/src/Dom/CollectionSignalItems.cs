using System;
using System.Collections.Generic;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Signal Items'.
    /// </summary> 
	public class CollectionSignalItems : DomCollectionBase
    { 
	    internal CollectionSignalItems(DomItem item) : base(item)
        {
        }

        internal override void InitializeList()
        {
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new SignalItem(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="SignalItem">SignalItem</see> object by its index in the collection.
        /// </summary>
		public SignalItem this [int index] 
		{
			get
			{
                // Only the upper bound is checked; a negative index is left to the underlying list
                // to reject.
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (SignalItem)List[index];
			} 
		}

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<SignalItem> GetEnumerator() 
		{
			return new CollectionEnumerator<SignalItem>(this);
		}
   }
}
