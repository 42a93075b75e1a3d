using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlSubItemCrosstab"/> DOM objects.
	/// </summary>
	public class SubItemCrosstab : SubItemBase
	{
		/// <summary>
		/// Constructor for the SubItemCrosstab class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemCrosstab(CollectionSubItemBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemCrosstab class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemCrosstab(CollectionSubItemBases itemCollection, int index)
		  : base("Crosstab", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the SubItemCrosstab class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemCrosstab(DomItem item)
		  : base("Crosstab", item)
		{
		}

		/// <summary>
		/// Object that defines the layout of a crosstab table. It is located at <see cref="LlSubItemCrosstab"/> level, i.e. there is exactly one crosstab object per table.
		/// </summary>
		public PropertyCrosstabDefinition Definition
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyCrosstabDefinition(GetObject("Definition", true));
			}
		} //Definition

		/// <summary>
		/// Contains the name of the source table, which will be displayed cross tabulated.
		/// </summary>
		public string SourceTablePath
		{
			get
			{
				return GetProperty("SourceTablePath");
			}
			set
			{
				// TableID is derived from the path: the part before the first ';', for example
				// "Orders;Items" gives "Orders". A null value throws here after the path is
				// already written.
				SetProperty("SourceTablePath", value);
				if (value.IndexOf(';') != -1)
				{
					SetProperty("TableID", value.Substring(0, value.IndexOf(';')));
				}
				else
				{
					SetProperty("TableID", value);
				}
			}
		}
		//SourceTablePath

		/// <summary>
		/// Property for defining the border space
		/// </summary>
		public PropertyReservedSpace BorderDistance
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyReservedSpace(GetObject("BorderDistance", true));
			}
		}
		//BorderDistance
	}
}
