using System;
using System.Collections.Generic;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Text Items'.
    /// </summary> 
	public class CollectionTextItems : DomCollectionBase
    { 
	    internal CollectionTextItems(DomItem item) : base(item)
        {
        }

        internal override void InitializeList()
        {
            // Clear here deletes native sub objects too, so calling this on a populated list
            // empties the DOM collection before re-reading ItemCount.
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new TextItem(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="TextItem">TextItem</see> object by its index in the collection.
        /// </summary>
		public TextItem this [int index] 
		{
			get
			{
                // Only the upper bound is checked; a negative index is left to the underlying list
                // to reject.
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (TextItem)List[index];
			} 
		}
        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<TextItem> GetEnumerator() 
		{
			return new CollectionEnumerator<TextItem>(this);
		}
    }
}
