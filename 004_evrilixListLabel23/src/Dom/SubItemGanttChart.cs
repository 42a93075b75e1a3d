using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlSubItemGantt"/> DOM objects.
	/// </summary>
	public class SubItemGanttChart : SubItemBase
	{
		/// <summary>
		/// Constructor for the SubItemGanttChart class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemGanttChart(CollectionSubItemBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemGanttChart class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemGanttChart(CollectionSubItemBases itemCollection, int index)
		  : base("Gantt", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the SubItemGanttChart class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemGanttChart(DomItem item)
		  : base("Gantt", item)
		{
		}

		/// <summary>
		/// Object that defines the layout of a Gantt chart. It is located at <see cref="LlSubItemGantt"/> level, i.e. there is exactly one Gantt chart definition object per Gantt chart.
		/// </summary>
		public PropertyGanttChartDefinition Definition
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyGanttChartDefinition(GetObject("Definition", true));
			}
		} //Definition

		/// <summary>
		/// Contains the border distance to other list objects.
		/// </summary>
		public PropertyReservedSpace BorderDistance
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyReservedSpace(GetObject("BorderDistance", true));
			}
		} //BorderDistance

		/// <summary>
		/// Contains the name of the source table, which is to be displayed as a Gantt chart.
		/// </summary>
		public string SourceTablePath
		{
			get
			{
				try
				{
					return GetProperty("SourceTablePath");
				}
				catch (LL_UnknownProperty_Exception)
				{
					return string.Empty;
				}
			}
			set
			{
				try
				{
					// The path is written first; unknown property errors during either write are
					// swallowed.
					SetProperty("SourceTablePath", value);
					// TableID is the text before the first ';', or the whole value if it has none.
					if (value.IndexOf(';') != -1)
					{
						SetProperty("TableID", value.Substring(0, value.IndexOf(';')));
					}
					else
					{
						SetProperty("TableID", value);
					}
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //SourceTablePath

		/// <summary>
		/// Helps to sort the activities within a Gantt chart.
		/// </summary>
		public string SortOrderId
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("SortOrderID");
				}
				catch (LL_UnknownProperty_Exception)
				{
					return string.Empty;
				}
			}
			set
			{
				try
				{
					SetProperty("SortOrderID", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //SortOrderId
	}
}
