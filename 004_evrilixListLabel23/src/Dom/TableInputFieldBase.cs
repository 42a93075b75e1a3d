using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper base class for certain <see cref="LlTableFieldInput"/> DOM objects.
	/// </summary>
	public class TableInputFieldBase : TableField
	{
		/// <summary>
		/// Constructor for the TableInputFieldBase class.
		/// </summary>
		/// <param name="objectType">Type of the object to be created.</param>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableInputFieldBase(string objectType, CollectionTableFieldBases itemCollection, int index)
		  : base("InputObject", itemCollection, index)
		{
		}

		/// <summary>
		/// Constructor for the TableInputFieldBase class.
		/// </summary>
		/// <param name="objectType">Type of the object to be created.</param>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type derived from this class.</param>
		public TableInputFieldBase(string objectType, DomItem item)
		  :
		  base("InputObject", item)
		{
		}

		/// <summary>
		/// Created lazily and cached; it stays null until the first read on a live handle.
		/// </summary>
		private CollectionConditionalFormatterItems _conditionalFormatter;

		/// <summary>
		/// Collection object that contains all conditional formatter items of this object.
		/// </summary>
		public CollectionConditionalFormatterItems ConditionalFormatter
		{
			get
			{
				// Without a DOM handle there is nothing to wrap, so null is returned and nothing
				// is cached.
				if (domHandle == IntPtr.Zero)
				{
					return null;
				}

				if (_conditionalFormatter == null)
				{
					_conditionalFormatter = new CollectionConditionalFormatterItems(GetObject("ConditionalFormatter", true));
					_conditionalFormatter.InitializeList();
				}

				return _conditionalFormatter;
			}
		} //ConditionalFormatter

		/// <summary>
		/// Font object defining the text font for this table field.
		/// </summary>
		public PropertyFontExt Font
		{
			get
			{
				try
				{
					// Returns null rather than throwing when the underlying object has no Font.
					return new PropertyFontExt(GetObject("Font", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //Font

		/// <summary>
		/// Indicates whether the geometry should stay fixed or whether it should be scaled.
		/// </summary>
		public string FixedHeight
		{
			get
			{
				try
				{
					// Missing property reads as empty; the matching setter ignores the write.
					return GetProperty("FixedHeight");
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
					SetProperty("FixedHeight", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //FixedHeight

		/// <summary>
		/// Contains attributes of the fill property of this table field.
		/// </summary>
		public PropertyFillingWithBitmap Filling
		{
			get
			{
				try
				{
					// Returns null when the DOM object offers no Filling.
					return new PropertyFillingWithBitmap(GetObject("Filling", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //Filling

		/// <summary>
		/// Descriptive text shown as a tooltip for this table field's content.
		/// </summary>
		public string ToolTip
		{
			get
			{
				try
				{
					// Missing property reads as empty and writes to it are dropped.
					return GetProperty("ToolTip");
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
					SetProperty("ToolTip", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //ToolTip
	}
}
