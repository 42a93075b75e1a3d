using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableLines"/> DOM objects that refer to LL_TYPE_DATA.
	/// </summary>
	public class TableLineData : TableLineBase
	{
		/// <summary>
		/// Constructor for the TableLineData class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableLineData(CollectionTableLinesData itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableLineData class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableLineData(CollectionTableLinesData itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableLineData class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableLineData(DomItem item)
		  : base(item)
		{
		}

		/// <summary>
		/// Contains a <see cref="CollectionDrillDownLinks"/> DomItem collection that holds all drilldown link objects belonging to the current detail line.
		/// </summary>
		public CollectionDrillDownLinks DrillDownLinks
		{
			get
			{
				try
				{
					// Not cached: every read builds and initializes a fresh collection.
					CollectionDrillDownLinks col = new CollectionDrillDownLinks(GetObject("DrillDownLinks", true));
					col.InitializeList();
					return col;
				}
				catch (LL_UnknownProperty_Exception)
				{
					// Null when this data line has no drilldown links.
					return null;
				}
			}
		} //DrillDownLinks
	}
}
