using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableLines"/> DOM objects that refer to LL_TYPE_HEADER.
	/// </summary>
	public class TableLineHeader : TableLineBase
	{
		/// <summary>
		/// Constructor for the TableLineHeader class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableLineHeader(CollectionTableLinesHeader itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableLineHeader class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableLineHeader(CollectionTableLinesHeader itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableLineHeader class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableLineHeader(DomItem item)
		  : base(item)
		{
		}
	}
}
