using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableInputFieldComboBox"/> DOM objects.
	/// </summary>
	public class TableInputFieldComboBox : TableInputFieldBase
	{
		/// <summary>
		/// Constructor for the TableInputFieldComboBox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableInputFieldComboBox(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
			// The chained constructor already sets type 2; this sets it a second time.
			SetProperty("InputObjectType", "2");
		}

		/// <summary>
		/// Constructor for the TableInputFieldComboBox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableInputFieldComboBox(CollectionTableFieldBases itemCollection, int index)
		  : base("InputObject", itemCollection, index)
		{
			// Type 2 marks this input object as a combo box.
			SetProperty("InputObjectType", "2");
		}

		/// <summary>
		/// Internal constructor for the TableInputFieldComboBox class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableInputFieldComboBox(DomItem item)
		  : base("InputObject", item)
		{
		}

		/// <summary>
		/// Property defining whether this input field me be edited by the user at runtime.
		/// </summary>
		public string Editable
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent; writes are then
					// ignored.
					return GetProperty("Editable");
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
					SetProperty("Editable", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Editable

		/// <summary>
		/// Property list of possible values for the input field.
		/// </summary>
		public string Choices
		{
			get
			{
				try
				{
					// The list is held as a single string, and its format is left to the DOM.
					return GetProperty("Choices");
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
					SetProperty("Choices", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //Choices

		/// <summary>
		/// Horizontal alignment of this table field.
		/// </summary>
		public string Alignment
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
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
		/// Name of the variable in which the user's input will be saved at runtime. The format of this variable depends on the data type.
		/// </summary>
		public string FieldName
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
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
		/// Input query status of this table field. If set to "true", the field must not remain empty.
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
					// A new wrapper is built per read; null when no Verification exists.
					return new PropertyInputEditVerification(GetObject("Verification", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		}
		//Verification
	}
}
