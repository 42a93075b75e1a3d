using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableInputFieldEdit"/> DOM objects.
	/// </summary>
	public class TableInputFieldEdit : TableInputFieldBase
	{
		/// <summary>
		/// Constructor for the TableInputFieldEdit class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableInputFieldEdit(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
			// The chained constructor already sets this type; setting it again repeats the same
			// value.
			SetProperty("InputObjectType", "0");
		}

		/// <summary>
		/// Constructor for the TableInputFieldEdit class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableInputFieldEdit(CollectionTableFieldBases itemCollection, int index)
		  : base("InputObject", itemCollection, index)
		{
			// Type 0 marks this input object as an edit field; the other input field classes use
			// 1, 2 and 3.
			SetProperty("InputObjectType", "0");
		}

		/// <summary>
		/// Internal constructor for the TableInputFieldEdit class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableInputFieldEdit(DomItem item)
		  : base("InputObject", item)
		{
		}

		/// <summary>
		/// Horizontal alignment of this table field.
		/// </summary>
		public string Alignment
		{
			get
			{
				try
				{
					// Every accessor in this class falls back to an empty string or null when the
					// DOM lacks the property.
					return GetProperty("Alignment");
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
					SetProperty("Alignment", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Alignment

		/// <summary>
		/// Default value of the table field.
		/// </summary>
		public string DefaultValueText
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("DefaultValueText");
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
					SetProperty("DefaultValueText", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //DefaultValueText

		/// <summary>
		/// Name of the variable which will save the input by the user at runtime. The format of this variable depends on the data type.
		/// </summary>
		public string FieldName
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent; writes are then
					// ignored.
					return GetProperty("FieldName");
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
					SetProperty("FieldName", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //FieldName

		/// <summary>
		/// Defines whether the table edit field shows several lines.
		/// </summary>
		public string Multiline
		{
			get
			{
				try
				{
					// Kept as a string; the DOM interprets the value.
					return GetProperty("Multiline");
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
					SetProperty("Multiline", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Multiline

		/// <summary>
		/// Input query status of the table field.
		/// </summary>
		public string NeedInput
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("NeedInput");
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
					SetProperty("NeedInput", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //NeedInput

		/// <summary>
		/// Optional verification object, which defines rules for the input and the error handling.
		/// </summary>
		public PropertyInputEditVerification Verification
		{
			get
			{
				try
				{
					// A new wrapper is built per read; null if the object has no Verification.
					return new PropertyInputEditVerification(GetObject("Verification", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //Verification
	}
}
