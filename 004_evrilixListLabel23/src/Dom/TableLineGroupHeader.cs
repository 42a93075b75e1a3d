using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableLines"/> DOM objects that refer to LL_TYPE_GROUPHEADER.
	/// </summary>
	public class TableLineGroupHeader : TableLineBase
	{
		/// <summary>
		/// Constructor for the TableLineGroupHeader class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableLineGroupHeader(CollectionTableLinesGroupHeader itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableLineGroupHeader class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableLineGroupHeader(CollectionTableLinesGroupHeader itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableLineGroupHeader class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableLineGroupHeader(DomItem item)
		  : base(item)
		{
		}

		/// <summary>
		/// Gets or sets one or more comma separated expressions that cause this line to be triggered during GroupHeader lines.
		/// </summary>
		public string GroupBy
		{
			get
			{
				// Comma separated expressions kept as one string, for example "Customer,Year".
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
				// Index list kept as one string, for example "0,2" for two sum elements.
				return GetProperty("GroupSums");
			}
			set
			{
				SetProperty("GroupSums", value);
			}
		} //GroupSums

		/// <summary>
		/// Contains a <see cref="PageBreakOptions"/> object defining options for determining if a page break should occur.
		/// </summary>
		public PageBreakOptions PageBreakOptions
		{
			get
			{
				// Not guarded, so a missing property throws.
				return new PageBreakOptions(GetObject("PageBreakOptions", true));
			}
		} //PageBreakOptions

		/// <summary>
		/// Defines, if this line shall be repeated on every page as long as the group has not ended.
		/// </summary>
		public string RepeatAsHeader
		{
			get
			{
				// Passed through as DOM text.
				return GetProperty("RepeatAsHeader");
			}
			set
			{
				SetProperty("RepeatAsHeader", value);
			}
		} //RepeatAsHeader
	}
}
