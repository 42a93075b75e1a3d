using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper base class for certain <see cref="LlSubItemTable"/> DOM objects.
	/// </summary>
	public class SubItemTableBase : SubItemBase
	{
		/// <summary>
		/// Constructor for the SubItemTableBase class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemTableBase(CollectionSubItemBasesBase itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemTableBase class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemTableBase(CollectionSubItemBasesBase itemCollection, int index)
		  : base("Table", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the SubItemTableBase class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemTableBase(DomItem item)
		  : base("Table", item)
		{
		}

		/// <summary>
		/// An additional condition that is used in addition to the page break options during pagination to determine whether a table shall be repeated on the new page.
		/// </summary>
		public string PageBreakCondition
		{
			get
			{
				// Null when the property is absent; the setter ignores writes in that case.
				if (PropertyExists("PageBreakCondition"))
				{
					return GetProperty("PageBreakCondition");
				}
				return null;
			}
			set
			{
				try
				{
					SetProperty("PageBreakCondition", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //PageBreakCondition

		/// <summary>
		/// Gets an object that defines the look of the borders of the table or sub report as well as the inner area of the grid when no borders are drawn.
		/// </summary>
		public PropertyFrame DefaultFrame
		{
			get
			{
				// Read without a guard, so a missing DefaultFrame throws.
				return new PropertyFrame(GetObject("DefaultFrame", true));
			}
		} //DefaultFrame

		/// <summary>
		/// Object defining the fixed size settings of the table, if available.
		/// </summary>
		public PropertyFixedSize FixedSize
		{
			get
			{
				// Null when this table has no fixed size settings.
				if (PropertyExists("FixedSize"))
				{
					return new PropertyFixedSize(GetObject("FixedSize", true));
				}
				return null;
			}
		} //FixedSize

		/// <summary>
		/// Specifies whether separator tickmarks are shown for the table, if available.
		/// </summary>
		public string ShowSeparatorTickmarks
		{
			get
			{
				// Null when the property is absent.
				if (PropertyExists("ShowSeparatorTickmarks"))
				{
					return GetProperty("ShowSeparatorTickmarks");
				}
				return null;
			}
			set
			{
				try
				{
					SetProperty("ShowSeparatorTickmarks", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //ShowSeparatorTickmarks

		/// <summary>
		/// Identifies a defined sort order for a table. Assign table name to use default table sorting.
		/// </summary>
		public string SortOrderId
		{
			get
			{
				try
				{
					// The DOM name is "SortOrderID"; a missing property reads as empty.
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
		/// Identifies one of the 12 color schemes that are available for a table object.
		/// </summary>
		public string DesignScheme
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("DesignScheme");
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
					SetProperty("DesignScheme", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //DesignScheme
	}
}
