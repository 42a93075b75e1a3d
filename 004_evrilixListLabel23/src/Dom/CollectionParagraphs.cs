using System;
using System.Collections.Generic;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Paragraphs'.
    /// </summary> 
	public class CollectionParagraphs : DomCollectionBase
    { 
	    internal CollectionParagraphs(DomItem item) : base(item)
        {
        }

        internal override void InitializeList()
        {
            // Clear here deletes native sub objects too, so calling this on a populated list
            // empties the DOM collection before re-reading ItemCount.
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new Paragraph(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="Paragraph">Paragraph</see> object by its index in the collection.
        /// </summary>
		public Paragraph this [int index] 
		{
			get
			{
                // Only the upper bound is checked; a negative index is left to the underlying list
                // to reject.
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (Paragraph)List[index];
			} 
		}
        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<Paragraph> GetEnumerator() 
		{
			return new CollectionEnumerator<Paragraph>(this);
		}
        /// <summary>
        /// Adds a new <see cref="Paragraph"/> item to the collection.
        /// </summary>
        public Paragraph AddNew()
        {
            return new Paragraph(this);
        }
    }
}
