/*
 * Represents one field item in a pivot grid's customization list box, keyed by field name. Each
 * read of ItemInfo replaces the stored info with a fresh copy from the tested process. Index,
 * text, rectangle and the test properties all go through ItemInfo, so each of those reads makes at
 * least one remote call.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class PivotCustomizationListBoxItemTechnologyElement : NotControlBasedTechnologyElement {
		protected PivotGridElementInfo itemInfoInternal;
		public PivotCustomizationListBoxItemTechnologyElement(PivotCustomizationListBoxTechnologyElement parent, PivotGridElementInfo itemInfo)
			: base(parent) {
			this.itemInfoInternal = itemInfo;
		}
		/// <summary>
		/// Used for property searches: only the field name and element type are known until
		/// ItemInfo is first read.
		/// </summary>
		public PivotCustomizationListBoxItemTechnologyElement(PivotCustomizationListBoxTechnologyElement parent, string fieldName)
			: base(parent) {
			this.itemInfoInternal = new PivotGridElementInfo();
			this.itemInfoInternal.FieldName = fieldName;
			this.itemInfoInternal.ElementType = PivotGridElements.CustomizationListBoxItem;
		}
		protected override string GetName() {
			return this.itemInfoInternal.FieldName;
		}
		public override string ClassName { get { return "PivotCustomizationListBoxItem"; } }
		public override int ChildIndex {
			get {
				// Stores the refreshed index in instanceInternal as well as returning it, so the
				// cached instance value matches the item's current position.
				instanceInternal = ItemInfo.CustomizationListBoxItemIndex;
				return instanceInternal.Value;
			}
		}
		public override string Text {
			get {
				return ItemInfo.DisplayText;
			}
		}
		protected override string GetFriendlyName() {
			// Falls back to the field name when the display text is null or empty. The result
			// overwrites friendlyNameInternal on every call.
			friendlyNameInternal = this.Text;
			if(string.IsNullOrEmpty(friendlyNameInternal))
				friendlyNameInternal = Name;
			return friendlyNameInternal;
		}
		public PivotGridElementInfo ItemInfo {
			get {
				// The lookup uses only the field name, so later reads see the item's current
				// index, area and text even if the item has moved in the list.
				itemInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetCustomizationListBoxItemInfo(WindowHandle, itemInfoInternal.FieldName);
				return itemInfoInternal;
			}
		}
		public IntPtr PivotHandle {
			get {
				var handleStr = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "PivotGrid.Handle", new int[] { 36, 20 });
				return new IntPtr(CodedUIUtils.ConvertFromString<int>(handleStr));
			}
		}
		public override string ElementRectangleAsString {
			get {
				// Runs GetItemRectangle on the list box through reflection, passing the freshly
				// read index, so the rectangle follows the item's current position.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, CodedUIUtils.GetMethodStringForHandleViaReflection("GetItemRectangle", new object[] { ChildIndex }, false), false);
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Index": return this.ChildIndex;
				case "Text": return this.Text;
				case "Field": return this.ItemInfo.FieldName;
				case "Area": return this.ItemInfo.Area;
				case "AreaIndex": return this.ItemInfo.AreaIndex;
				default: return base.GetPropertyValue(propertyName);
			}
		}
	}
}
