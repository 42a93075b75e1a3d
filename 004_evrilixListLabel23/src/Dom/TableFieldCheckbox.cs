using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableFieldCheckbox"/> DOM objects.
	/// </summary>
	public class TableFieldCheckbox : TableFieldBase
	{
		/// <summary>
		/// Constructor for the TableFieldCheckbox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableFieldCheckbox(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableFieldCheckbox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableFieldCheckbox(CollectionTableFieldBases itemCollection, int index)
		  : base("LLX:LLCheckbox", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableFieldCheckbox class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableFieldCheckbox(DomItem item)
		  : base("LLX:LLCheckbox", item)
		{
		}

		/// <summary>
		/// Contains a <see cref="PropertyCheckboxDefinition"/> object defining the originating data source for the element if manual data binding is used.
		/// </summary>
		public PropertyCheckboxDefinition Definition
		{
			get
			{
				// Each read wraps the DOM object afresh; changes go through to the DOM, not to a
				// cached copy.
				return new PropertyCheckboxDefinition(GetObject("Definition", true));
			}
		}

		/// <summary>
		/// Defines if the image shoult be exported as actual image when exporting to PDF, image and Office formats.
		/// </summary>
		public string ExportAsPicture
		{
			get
			{
				return GetProperty("ExportAsPicture");
			}
			set
			{
				// Errors from the DOM are not swallowed in this class, unlike in the input field
				// wrappers.
				SetProperty("ExportAsPicture", value);
			}
		}
	}
}
