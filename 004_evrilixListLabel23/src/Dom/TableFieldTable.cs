using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableFieldTable"/> DOM objects.
	/// </summary>
	public class TableFieldTable : TableFieldBase
	{
		/// <summary>
		/// Constructor for the TableFieldTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableFieldTable(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableFieldTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableFieldTable(CollectionTableFieldBases itemCollection, int index)
		  : base("SubTableList", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableFieldTable class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableFieldTable(DomItem item)
		  : base("SubTableList", item)
		{
		}
		/// <summary>
		/// Cached on first access so that repeated reads share one initialized collection instead
		/// of rebuilding the list.
		/// </summary>
		private CollectionSubItemBasesBase subItemCollection;

		/// <summary>
		/// Collection object that contains all sub tables belonging to this table field (e.g. subreports).
		/// </summary>
		public CollectionSubItemBasesBase SubItems
		{
			get
			{
				if (subItemCollection == null)
				{
					// InitializeList runs only once; items added through the DOM outside this
					// collection will not show up later.
					subItemCollection = new CollectionSubItemBasesBase(GetObject("SubItems", true));
					subItemCollection.InitializeList();
				}
				return subItemCollection;
			}
		}

		/// <summary>
		/// Reserves a minimum height of this table field in list units.
		/// </summary>
		public string ReservedMinHeight
		{
			get
			{
				try
				{
					// A DOM object without this property reads as an empty string instead of
					// throwing.
					return GetProperty("ReservedMinHeight");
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
					// Writing to a DOM object without this property is silently ignored.
					SetProperty("ReservedMinHeight", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		}
	}
}
