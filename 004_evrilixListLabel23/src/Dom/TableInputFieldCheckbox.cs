using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableInputFieldCheckbox"/> DOM objects.
	/// </summary>
	public class TableInputFieldCheckbox : TableInputFieldBase
	{
		/// <summary>
		/// Constructor for the TableInputFieldCheckbox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableInputFieldCheckbox(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
			// The chained constructor already sets type 1; this sets it a second time.
			SetProperty("InputObjectType", "1");
		}

		/// <summary>
		/// Constructor for the TableInputFieldCheckbox class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableInputFieldCheckbox(CollectionTableFieldBases itemCollection, int index)
		  : base("InputObject", itemCollection, index)
		{
			// Type 1 marks this input object as a checkbox.
			SetProperty("InputObjectType", "1");
		}

		/// <summary>
		/// Internal constructor for the TableInputFieldCheckbox class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableInputFieldCheckbox(DomItem item)
		  : base("InputObject", item)
		{
		}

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
		/// Property that defines whether the field can contain two (true/false) or three (true/false/empty) states.
		/// </summary>
		public string CheckboxType
		{
			get
			{
				try
				{
					return GetProperty("CheckboxType");
				}
				catch (LL_UnknownProperty_Exception)
				{
					// Unlike the other accessors here, a missing CheckboxType reads as null, not
					// an empty string.
					return null;
				}
			}
			set
			{
				try
				{
					SetProperty("CheckboxType", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //CheckboxType

		/// <summary>
		/// Gets or sets the default value for the initial state of the checkbox.
		/// </summary>
		public string DefaultValueBool
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent; the value stays as DOM
					// text.
					return GetProperty("DefaultValueBool");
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
					SetProperty("DefaultValueBool", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		} //DefaultValueBool
	}
}
