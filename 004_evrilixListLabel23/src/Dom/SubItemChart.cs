using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlSubItemChart"/> DOM objects.
	/// </summary>
	public class SubItemChart : SubItemBase
	{
		/// <summary>
		/// Constructor for the SubItemChart class.
		/// </summary>
		/// <param name="chartType">Chart type for this chart object.</param>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemChart(LlChartType chartType, CollectionSubItemBases itemCollection)
		  : this(chartType, itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemChart class.
		/// </summary>
		/// <param name="chartType">Chart type for this chart object.</param>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemChart(LlChartType chartType, CollectionSubItemBases itemCollection, int index)
		  : base("Chart", itemCollection, index)
		{
			// set default values for some properties that must not be retained across object/chart types. Use these values only if they are requested explicitly later on.
			Helper.AdjustChartDefinitionSettings(chartType, Definition);
		}

		/// <summary>
		/// Internal constructor for the SubItemChart class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemChart(DomItem item)
		  : base("Chart", item)
		{
		}

		/// <summary>
		/// Object that defines the layout of a chart (actually all chart types in LL use that object). It is located at <see cref="LlSubItemChart"/> level, i.e. there is exactly one chart definition object per chart.
		/// </summary>
		public PropertyChartDefinition Definition
		{
			// A new wrapper is built on every read; the constructor relies on this property being
			// readable immediately.
			get
			{
				return new PropertyChartDefinition(GetObject("Definition", true));
			}
		} //Definition

		/// <summary>
		/// Contains property informations that defines the border distance.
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
		/// Reserves space for a potentially subtitle. This enables chart resizing on runtime according to a chart subtitle.
		/// </summary>
		public string ReserveSpaceForSubtitle
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("ReserveSpaceForSubtitle");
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
					SetProperty("ReserveSpaceForSubtitle", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //ReserveSpaceForSubtitle

		/// <summary>
		/// Contains the name of the source table, which is to be displayed as a chart.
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
					// The path is written before TableID, so a failure on TableID leaves only the
					// path updated.
					SetProperty("SourceTablePath", value);
					// TableID is the text before the first ';', for example "A;B;C" gives "A".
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
		/// Helps to sort the values within (bar) charts.
		/// </summary>
		public string SortOrderId
		{
			get
			{
				try
				{
					// The DOM name is "SortOrderID".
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

		/// <summary>
		/// Gets/sets the chart height.
		/// </summary>
		public string Height
		{
			get
			{
				// Not guarded, so a missing Height throws.
				return GetProperty("Height");
			}
			set
			{
				SetProperty("Height", value);
			}
		} //Height
	}
}
