using System;
using System.Collections.Generic;
using System.CodeDom;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'User variables'.
    /// </summary> 
	public class CollectionUserVariables : DomCollectionBase
    { 
	    internal CollectionUserVariables(DomItem item) : base(item)
        {
            // Native order can differ from the managed order, so removals look up items by handle.
            this.HasDifferentSorting = true;
        }

        internal override void InitializeList()
        {
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
                Insert(i, new UserVariable(DomItem[i]));
        }

        /// <summary>
        /// Gets a <see cref="UserVariable"/> object by its index in the collection.
        /// Do not attempt to create a new object using this method.
        /// </summary>
        /// <remarks>Cannot be used to create a new object.</remarks>
		public UserVariable this [int index] 
		{
			get
			{
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (UserVariable)List[index];
			} 
		}

        /// <summary>
        /// Does the collection of variables contain an variable of the specified name?
        /// </summary>
        protected UserVariable GetVariable(string variableName)
        {
            foreach (UserVariable uv in this)
            {
                // The first variable with a matching name wins; the comparison is ordinal and case
                // sensitive.
                if (uv.Name == variableName)
                    return uv;
            }
            return null;
        }

        /// <summary>
        /// Provides the capability to access a specified user variable using the collection <see cref="string">variableName</see> as an index. 
		/// </summary>
        /// <value>The specific <see cref="UserVariable"/> object, or <c>null</c> if no variable of that name exists.</value>
		public UserVariable this [string variableName] 
		{

			get 
			{
				return GetVariable(variableName);
			}
		}

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<UserVariable> GetEnumerator() 
		{
			return new CollectionEnumerator<UserVariable>(this);
		}

        /// <summary>
        /// Adds a new <see cref="UserVariable"/> item to the collection.
        /// </summary>
		public UserVariable AddNew()
		{
            return new UserVariable(this);
		}

        /// <summary>
        /// Adds a new <see cref="UserVariable"/> item to the collection with the supplied values.
        /// </summary>
		public UserVariable AddNew(string name, string contents)
		{
            // Name and contents are set after the item is bound and appended, so the variable
            // exists in the DOM even if a setter fails.
            return new UserVariable(this) { Name = name, Contents = contents };
		}

    }
}
