using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper base class for certain <see cref="LlSubItem"/> DOM objects.
	/// </summary>
	public class SubItemBase : DomItem
	{
		/// <summary>
		/// Internal constructor for the SubItemBase class.
		/// </summary>
		/// <param name="objectType">Type of the object to be created.</param>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		protected SubItemBase(string objectType, CollectionSubItemBasesBase itemCollection, int index)
		{
			// The DOM item is created at the index first, so the handle exists before this wrapper
			// joins the collection.
			DomItem newitem = itemCollection.NewItem(index, objectType);
			domHandle = newitem.Handle;
			internalParentComponent = newitem.Parent;
			// The wrapper is inserted at the same index as the DOM item so both stay in the same
			// order.
			itemCollection.Insert(index, this);

			// Set last, after the handle and parent are valid.
			InternalObjectType = objectType;
		}

		/// <summary>
		/// Internal constructor for the SubItemBase class.
		/// </summary>
		/// <param name="objectType">Type of the object to be created.</param>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type derived from this class.</param>
		internal SubItemBase(string objectType, DomItem item)
		  : base(item.Parent, item.Handle)
		{
			// The existing handle and parent are reused; no new DOM item is created.
			InternalObjectType = objectType;
		}

		/// <summary>
		/// Internal object type. This is for internal usage, if you want to use casting do use the operators of the derived classes.
		/// </summary>
		internal string ObjectType
		{
			get
			{
				// Read directly from the DOM, with no fallback if the property is missing.
				return GetProperty("ObjectType");
			}
		}

		/// <summary>
		/// Indicates how page breaks are handled
		/// </summary>
		public PageBreakOptions PageBreakOptions
		{
			get
			{
				try
				{
					// Null when this kind of sub item has no PageBreakOptions.
					return new PageBreakOptions(GetObject("PageBreakOptions", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //PageBreakOptions

		/// <summary>
		/// USed for manual data binding and defines which data source is used to fill the table or the sub report contents.
		/// </summary>
		public string TableId
		{
			get
			{
				try
				{
					// The DOM name is "TableID"; a missing property reads as empty.
					return GetProperty("TableID");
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
					SetProperty("TableID", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //TableId

		/// <summary>
		/// Object defining the current data position for this table or sub report. Can also be used to move a table or subreport's read position at runtime.
		/// </summary>
		public PropertyBookmark Bookmark
		{
			get
			{
				try
				{
					// Null when this sub item has no Bookmark.
					return new PropertyBookmark(GetObject("Bookmark", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //Bookmark

		/// <summary>
		/// Defines the space between the object and the beginning of a likely page break in list units, in order to avoid page breaks right in front of the table or sub report.
		/// </summary>
		public string DistanceBottom
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("DistanceBottom");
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
					SetProperty("DistanceBottom", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //DistanceBottom

		/// <summary>
		/// Used for manual data binding defines an index object or an own custom index for the current bookmark for a table or sub report.
		/// </summary>
		public PropertyBookmark IndexBookmark
		{
			get
			{
				try
				{
					// Null when this sub item has no IndexBookmark.
					return new PropertyBookmark(GetObject("IndexBookmark", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //IndexBookmark

		/// <summary>
		/// Object that contains informations about the column layout of a table or a sub report.
		/// </summary>
		public PropertyColumns Columns
		{
			get
			{
				try
				{
					// Checked first so that sub items without columns give null without reaching
					// GetObject.
					if (PropertyExists("Columns"))
					{
						return new PropertyColumns(GetObject("Columns", true));
					}
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
				return null;
			}
		} //Columns

		/// <summary>
		/// Property delcaring a filter expression for a table or sub report.
		/// </summary>
		public string Filter
		{
			get
			{
				try
				{
					// Unlike most string accessors here, a missing Filter reads as null.
					return GetProperty("Filter");
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
			set
			{
				try
				{
					SetProperty("Filter", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Filter

		/// <summary>
		/// Gets or sets the (unique) name of this table or sub report.
		/// </summary>
		public string Name
		{
			get
			{
				try
				{
					return GetProperty("Name");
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
					// Invalid operations are swallowed as well, so a rejected name leaves the old
					// value without telling the caller.
					SetProperty("Name", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
				catch (LL_InvalidOperation_Exception)
				{ }
			}
		} //Name

		/// <summary>
		/// The Distance of the upper border of this table or sub report to the greatest top border in its surroundings in list units.
		/// </summary>
		public string DistanceTop
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("DistanceTop");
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
					SetProperty("DistanceTop", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //DistanceTop

		/// <summary>
		/// Condition that evaluates to true if the table or sub report is visible.
		/// </summary>
		public string Condition
		{
			get
			{
				// Existence is checked up front; absent means null, not an empty string.
				if (PropertyExists("Condition"))
				{
					return GetProperty("Condition");
				}
				return null;
			}
			set
			{
				try
				{
					SetProperty("Condition", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Condition
	}
}
