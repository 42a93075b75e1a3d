using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlSubItemStaticTable"/> DOM objects.
	/// </summary>
	public class SubItemStaticTable : SubItemTableBase
	{
		/// <summary>
		/// Constructor for the SubItemStaticTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public SubItemStaticTable(CollectionSubItemBasesBase itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the SubItemStaticTable class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public SubItemStaticTable(CollectionSubItemBasesBase itemCollection, int index)
		  : base(itemCollection, index)
		{
			// Forces the reserved table id after creation; the write is skipped when it is already
			// in place.
			if (TableId != "LLStaticTable")
			{
				TableId = "LLStaticTable";
			}
		}

		/// <summary>
		/// Internal constructor for the SubItemStaticTable class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal SubItemStaticTable(DomItem item)
		  : base(item)
		{
			// Wrapping an existing item also rewrites its TableId, so converting a table here
			// changes the DOM.
			if (TableId != "LLStaticTable")
			{
				TableId = "LLStaticTable";
			}
		}

		/// <summary>
		/// Specifies various layout settings and can be selected per (list) page / per pagination column
		/// </summary>
		public PropertyLineOptionsStaticTable LineOptions
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyLineOptionsStaticTable(GetObject("LineOptions", true));
			}
		}

		/// <summary>
		/// Cached so that repeated reads share one lines wrapper.
		/// </summary>
		private PropertyTableLinesStaticTable lines;

		/// <summary>
		/// Object that defines the lines of the static table and their content.
		/// </summary>
		public PropertyTableLinesStaticTable Lines
		{
			get
			{
				if (lines == null)
				{
					// Created once per wrapper instance.
					lines = new PropertyTableLinesStaticTable(GetObject("Lines", true));
				}
				return lines;
			}
		} //Lines
	}
}
