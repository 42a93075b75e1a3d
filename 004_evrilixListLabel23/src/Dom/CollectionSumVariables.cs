using System;
using System.Collections.Generic;
using System.CodeDom;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Sum Variables'.
    /// </summary> 
	public class CollectionSumVariables : DomCollectionBase
    { 
	    internal CollectionSumVariables(DomItem item) : base(item)
        {
            // Native order can differ from the managed order, so removals look up items by handle.
            this.HasDifferentSorting = true;
        }

        internal override void InitializeList()
        {
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new SumVariable(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="SumVariable"/> object by its index in the collection.
        /// </summary>
		public SumVariable this [int index] 
		{
			get
			{
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (SumVariable)List[index];
			} 
		}

        /// <summary>
        /// Does the collection of variables contain an variable of the specified name?
        /// </summary>
        protected SumVariable GetVariable(string variableName)
        {
            foreach (SumVariable uv in this)
            {
                // The first variable with a matching name wins; the comparison is ordinal and case
                // sensitive.
                if (uv.Name == variableName)
                    return uv;
            }
            return null; 
        }

        /// <summary>
        /// Provides the capability to access a specified sum variable using the collection <see cref="string">variableName</see> as an index. 
		/// </summary>
        /// <value>The specific <see cref="SumVariable"/> object, or <c>null</c> if no variable of that name exists.</value>
		public SumVariable this [string variableName] 
		{
			get 
			{
			    return GetVariable(variableName);
            }
		}

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<SumVariable> GetEnumerator() 
		{
			return new CollectionEnumerator<SumVariable>(this);
		}

        /// <summary>
        /// Adds a new <see cref="SumVariable"/> item to the collection.
        /// </summary>
		public SumVariable AddNew()
		{
            return new SumVariable(this);
		}

        /// <summary>
        /// Adds a new <see cref="SumVariable"/> item to the collection with the supplied values.
        /// </summary>
		public SumVariable AddNew(string name, string contents)
		{
            // Name and contents are set after the item is bound and appended, so the variable
            // exists in the DOM even if a setter fails.
            return new SumVariable(this) { Name = name, Contents = contents };
        }
    }
}
