using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableLines"/> DOM objects that refer to LL_TYPE_GROUPFOOTER.
	/// </summary>
	public class TableLineGroupFooter : TableLineBase
	{
		/// <summary>
		/// Constructor for the TableLineGroupFooter class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableLineGroupFooter(CollectionTableLinesGroupFooter itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableLineGroupFooter class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableLineGroupFooter(CollectionTableLinesGroupFooter itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableLineGroupFooter class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableLineGroupFooter(DomItem item)
		  : base(item)
		{
		}

		/// <summary>
		/// Gets or sets one or more comma separated expressions that cause this line to be triggered during GroupFooter lines.
		/// </summary>
		public string GroupBy
		{
			get
			{
				// Comma separated expressions kept as one string.
				return GetProperty("GroupBy");
			}
			set
			{
				SetProperty("GroupBy", value);
			}
		} //GroupBy

		/// <summary>
		/// Gets or sets one or more comma separated indexes of <see cref="DomItem"/> graphical elements that represent the sums which are to be formed during <see cref="TableLineData"/> and <see cref="TableLineGroupHeader"/> lines.
		/// </summary>
		public string GroupSums
		{
			get
			{
				// Index list kept as one string.
				return GetProperty("GroupSums");
			}
			set
			{
				SetProperty("GroupSums", value);
			}
		} //GroupSums

		/// <summary>
		/// Defines, if a page break should be triggered after this line. This can also be specified as a condition expression.
		/// </summary>
		public string TriggerNewPage
		{
			get
			{
				// Can be a constant or a condition expression; the DOM evaluates it.
				return GetProperty("TriggerNewPage");
			}
			set
			{
				SetProperty("TriggerNewPage", value);
			}
		} //TriggerNewPage
	}
}
