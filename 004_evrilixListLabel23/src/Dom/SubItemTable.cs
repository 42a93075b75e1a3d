using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlSubItemTable"/> DOM objects.
	/// </summary>
	public class SubItemTable : SubItemTableBase
	{
		/// <summary>
		/// Constructor for the SubItemTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemTable(CollectionSubItemBasesBase itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemTable(CollectionSubItemBasesBase itemCollection, int index)
		  : base(itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the SubItemTable class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemTable(DomItem item)
		  : base(item)
		{
		}
		/// <summary>
		/// Cached so that repeated reads share one initialized collection.
		/// </summary>
		private CollectionSubItemBases subItemCollection;

		/// <summary>
		/// Collection object that contains all sub tables belonging to this table (e.g. subreports).
		/// </summary>
		public CollectionSubItemBases SubItems
		{
			get
			{
				if (subItemCollection == null)
				{
					// InitializeList runs only on the first read.
					subItemCollection = new CollectionSubItemBases(GetObject("SubItems", true));
					subItemCollection.InitializeList();
				}
				return subItemCollection;
			}
		}

		/// <summary>
		/// Cached lines wrapper, built on first access.
		/// </summary>
		private PropertyTableLines lines;

		/// <summary>
		/// Object that defines various table lines and their position and content.
		/// </summary>
		public PropertyTableLines Lines
		{
			get
			{
				if (lines == null)
				{
					lines = new PropertyTableLines(GetObject("Lines", true));
				}
				return lines;
			}
		} //Lines

		/// <summary>
		/// Specifies various layout settings and can be selected per (list) page / per pagination column.
		/// </summary>
		public PropertyLineOptions LineOptions
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyLineOptions(GetObject("LineOptions", true));
			}
		} //LineOptions

		/// <summary>
		/// Specifies if the table's lines shall be shown in an expandable mode in the designer and, thereby, reduce the design complexity (e.g. in reports with many tables).
		/// </summary>
		public bool? Expandable
		{
			get
			{
				// Only the exact text "True" counts as true; any other value reads as false, and
				// absent reads as null.
				if (PropertyExists("Expandable"))
				{
					return GetProperty("Expandable") == "True";
				}
				return null;
			}
			set
			{
				try
				{
					// Assigning null leaves the DOM value as it is instead of clearing it.
					if (value.HasValue)
					{
						SetProperty("Expandable", value.Value ? "True" : "False");
					}
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Expandable

		/// <summary>
		/// Name of the list's relation that will be used as the binding object's driving relation.
		/// </summary>
		public string RelationId
		{
			get
			{
				try
				{
					// The DOM name is "RelationID"; a missing property reads as empty.
					return GetProperty("RelationID");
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
					SetProperty("RelationID", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //RelationId
	}
}
