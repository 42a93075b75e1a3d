using System.Collections.Generic;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Ruler Guides'.
    /// </summary> 
	public class CollectionRulerGuides : DomCollectionBase
    { 
	    internal CollectionRulerGuides(DomItem item) : base(item)
        {
        }

        internal override void InitializeList()
        {
            // Clear here deletes native sub objects too, so calling this on a populated list
            // empties the DOM collection before re-reading ItemCount.
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new RulerGuide(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="RulerGuide">RulerGuide</see> object by its index in the collection.
        /// </summary>
		public RulerGuide this [int index] 
		{
			get
			{
				return (RulerGuide)List[index];
			} 
		}

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<RulerGuide> GetEnumerator() 
		{
			return new CollectionEnumerator<RulerGuide>(this);
		}
   }
}
