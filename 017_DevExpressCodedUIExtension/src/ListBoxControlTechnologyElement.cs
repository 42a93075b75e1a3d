/*
 * Lets Coded UI find the column and band items in a grid's customization list box. An item is
 * located either by hit-testing a point or from a search Name carrying a "[Column]" or
 * "[BandName]" marker. Either way it becomes an index, which a remote call maps to the inner grid
 * element: the parent grid handle, the view name and the element type. The item element wraps that
 * grid element and takes its name, class name and properties from it. Its ChildIndex is looked up
 * again remotely, by band or column name, every time it is read.
 */
using System;
using System.Collections.Generic;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using DevExpress.Utils;
using DevExpress.CodedUITest.Utils;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class CustomizationListBoxTechnologyElement : BaseListBoxControlTechnologyElement {
		public CustomizationListBoxTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) { }
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			int relativePointX = pointX;
			int relativePointY = pointY;
			// The remote index lookup expects control-relative coordinates, not screen
			// coordinates.
			GetRelativePointFromScreenPoint(ref relativePointX, ref relativePointY);
			int itemIndex = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetBaseListBoxControlItemIndex(WindowHandle, relativePointX, relativePointY);
			// A negative index means no item is under the point. An item whose inner grid element
			// cannot be resolved also falls back to the list box itself.
			if(itemIndex >= 0) {
				GridControlElementTechnologyElement element = GetItemInnerElement(itemIndex);
				if(element != null)
					return new CustomizationListBoxItemTechnologyElement(this, itemIndex, element);
			}
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> matchedElements = new List<UITechnologyElement>();
			string itemName = null;
			// The Column marker is checked first, so a name containing both markers is treated as
			// a column. The text the helper extracts after the marker is used as the item name,
			// matching the name shape built in GetName.
			if(searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[Column]"))
				itemName = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "[Column]", null);
			else if(searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[BandName]"))
				itemName = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "[BandName]", null);
			if(itemName != null) {
				int itemIndex = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationListBoxItemIndex(WindowHandle, itemName);
				if(itemIndex >= 0) {
					GridControlElementTechnologyElement element = GetItemInnerElement(itemIndex);
					if(element != null)
						matchedElements.Add(new CustomizationListBoxItemTechnologyElement(this, itemIndex, element));
				}
			}
			// When nothing matched, including when the Name had no marker, the base search runs
			// instead.
			if(matchedElements.Count == 0)
				return base.GetChildren(searchProperties);
			return matchedElements.ToArray();
		}
		protected GridControlElementTechnologyElement GetItemInnerElement(int itemIndex) {
			string viewName;
			string parentName;
			IntPtr parentHandle;
			GridControlElements elementType;
			// A result is returned only when the remote call succeeds and the returned parent
			// handle maps to a GridControlTechnologyElement; otherwise the result is null and
			// callers fall back.
			if(IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetInnerElementInformationForCustomizationListBoxItem(WindowHandle, itemIndex, out parentHandle, out parentName, out elementType, out viewName)) {
				GridControlTechnologyElement parent = UIElementFactory.GetUIElement(parentHandle) as GridControlTechnologyElement;
				if(parent != null)
					return new GridControlElementTechnologyElement(parent, 0, viewName, parentName, elementType);
			}
			return null;
		}
	}
	[ComVisible(true)]
	public class CustomizationListBoxItemTechnologyElement : BaseListBoxControlItemTechnologyElement {
		public CustomizationListBoxItemTechnologyElement(DXTechnologyElement parent, int childIndex, GridControlElementTechnologyElement innerElement) : base(parent, childIndex) {
			InnerElement = innerElement;
		}
		public GridControlElementTechnologyElement InnerElement { get; set; }
		protected override string GetName() {
			// The name is the class name, then "[View]" and the view name, then "[BandName]" or
			// "[Column]" and the caption, so GetChildren can parse it back.
			if(InnerElement.ElementType == GridControlElements.Band)
				return ClassName + "[View]" + InnerElement.ViewName + "[BandName]" + InnerElement.BandName;
			return ClassName + "[View]" + InnerElement.ViewName + "[Column]" + InnerElement.ColumnName;
		}
		public override string ClassName {
			get {
				if(InnerElement.ElementType == GridControlElements.Band)
					return "BandCustomizationListBoxItem";
				return "ColumnCustomizationListBoxItem";
			}
		}
		public override int ChildIndex {
			get {
				// The index is fetched again on every read, so it follows items that have moved in
				// the list. It is stored in instanceInternal before being returned.
				if(InnerElement.ElementType == GridControlElements.Band)
					instanceInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationListBoxItemIndex(WindowHandle, InnerElement.BandName);
				else
					instanceInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationListBoxItemIndex(WindowHandle, InnerElement.ColumnName);
				return instanceInternal.Value;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "BandName": {
						// BandName is answered only for band items and ColumnName only for Column
						// or ColumnEdit items. Any other case breaks out to the base lookup.
						if(InnerElement.ElementType == GridControlElements.Band)
							return InnerElement.BandName;
						break;
					}
				case "ColumnName": {
						if(InnerElement.ElementType == GridControlElements.Column || InnerElement.ElementType == GridControlElements.ColumnEdit)
							return InnerElement.ColumnName;
						break;
					}
				case "ViewName": return InnerElement.ViewName;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
