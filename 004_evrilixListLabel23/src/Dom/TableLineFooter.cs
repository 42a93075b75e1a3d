using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableLines"/> DOM objects that refer to LL_TYPE_FOOTER.
	/// </summary>
	public class TableLineFooter : TableLineBase
	{
		/// <summary>
		/// Constructor for the TableLineFooter class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableLineFooter(CollectionTableLinesFooter itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableLineFooter class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableLineFooter(CollectionTableLinesFooter itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableLineFooter class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableLineFooter(DomItem item)
		  : base(item)
		{
		}
	}
}
