using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableFieldPDF"/> DOM objects.
	/// </summary>
	public class TableFieldPdf : TableFieldBase
	{
		/// <summary>
		/// Constructor for the TableFieldPdf class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableFieldPdf(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
		}

		/// <summary>
		/// Constructor for the TableFieldPdf class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableFieldPdf(CollectionTableFieldBases itemCollection, int index)
		  : base("PDF", itemCollection, index)
		{
		}

		/// <summary>
		/// Internal constructor for the TableFieldPdf class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableFieldPdf(DomItem item)
		  : base("PDF", item)
		{
		}

		/// <summary>
		/// Contains a <see cref="PropertyPdfDefinition"/> object defining the originating data source for the element if manual data binding is used.
		/// </summary>
		public PropertyPdfDefinition Definition
		{
			get
			{
				// A new wrapper is built on every read, so two reads of Definition give distinct
				// instances over the same DOM object.
				return new PropertyPdfDefinition(GetObject("Definition", true));
			}
		}

		/// <summary>
		/// Height of the PDF element on the list (in list units).
		/// </summary>
		public string Height
		{
			get
			{
				// Height is kept as a string, so unit conversion and validation are left to the
				// DOM itself.
				return GetProperty("Height");
			}
			set
			{
				SetProperty("Height", value);
			}
		}

		/// <summary>
		/// Defines if the image shoult be exported as actual image when exporting to PDF, image and Office formats.
		/// </summary>
		public string ExportAsPicture
		{
			get
			{
				// No exception is caught here, so an object lacking this property surfaces the DOM
				// error to the caller.
				return GetProperty("ExportAsPicture");
			}
			set
			{
				SetProperty("ExportAsPicture", value);
			}
		}
	}
}
