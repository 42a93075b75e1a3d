using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableFieldDataGraphic"/> DOM objects.
	/// </summary>
	public class TableFieldDataGraphic : TableFieldBase
	{
		/// <summary>
		/// Constructor for the TableFieldDataGraphic class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableFieldDataGraphic(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableFieldDataGraphic class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableFieldDataGraphic(CollectionTableFieldBases itemCollection, int index)
		  : base("DataGraphic", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableFieldDataGraphic class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableFieldDataGraphic(DomItem item)
		  : base("DataGraphic", item)
		{
		}

		/// <summary>
		/// Indicates whether the geometry should stay fixed or whether it should be scaled.
		/// </summary>
		public string FixedHeight
		{
			get
			{
				// The value is passed through as text; this getter does not catch a missing
				// property, unlike most input field accessors.
				return GetProperty("FixedHeight");
			}
			set
			{
				SetProperty("FixedHeight", value);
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
				SetProperty("ExportAsPicture", value);
			}
		}

		/// <summary>
		/// Contains a <see cref="PropertyDataGraphicDefinition"/> object defining the originating data source for the graphical element if manual data binding is used.
		/// </summary>
		public PropertyDataGraphicDefinition Definition
		{
			get
			{
				// A new wrapper is built on every read, so callers should not rely on getting the
				// same instance twice.
				return new PropertyDataGraphicDefinition(GetObject("Definition", true));
			}
		}
	}
}
