using System;

namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper class for <see cref="LlTableInputFieldButton"/> DOM objects.
	/// </summary>
	public class TableInputFieldButton : TableInputFieldBase
	{
		/// <summary>
		/// Constructor for the TableInputFieldButton class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		public TableInputFieldButton(CollectionTableFieldBases itemCollection)
		  : this(itemCollection, itemCollection.Count)
		{
			// The chained constructor already sets type 3; this sets it a second time.
			SetProperty("InputObjectType", "3");
		}

		/// <summary>
		/// Constructor for the TableInputFieldButton class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		public TableInputFieldButton(CollectionTableFieldBases itemCollection, int index)
		  : base("InputObject", itemCollection, index)
		{
			// Type 3 marks this input object as a button.
			SetProperty("InputObjectType", "3");
		}

		/// <summary>
		/// Internal constructor for the TableInputFieldButton class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type.</param>
		internal TableInputFieldButton(DomItem item)
		  : base("InputObject", item)
		{
		}

		/// <summary>
		/// Descriptive text that is shown on the drop-down button (regardless of the content).
		/// </summary>
		public string Text
		{
			get
			{
				try
				{
					// Reads give an empty string if the property is absent.
					return GetProperty("Text");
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
					SetProperty("Text", value);
				}
				catch (LL_UnknownProperty_Exception)
				{ }
			}
		}
		//Text

		/// <summary>
		/// Object that defines what action should be performed if the table input field is activated.
		/// </summary>
		public PropertyInputButtonActionBase Button
		{
			get
			{
				try
				{
					// The base action wrapper is handed to the helper, which may return a more
					// specific action type.
					return Helper.SafeButtonActionCast(new PropertyInputButtonActionBase(GetObject("Button", true)));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		}
	}
}
