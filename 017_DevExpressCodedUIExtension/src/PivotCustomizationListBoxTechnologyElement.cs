/*
 * Represents a pivot grid's customization list box and builds elements for its field items. It
 * also defines the pivot customization form, whose name is the owner name followed by the class
 * name. Hit-testing converts the screen point to a local one and asks the remote side which item
 * lies there. A search by the item class name creates an item by field name without checking that
 * it exists.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;
using System.Windows.Forms;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class PivotCustomizationListBoxTechnologyElement : BaseListBoxControlTechnologyElement {
		public PivotCustomizationListBoxTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			var itemInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetCustomizationListBoxItemInfo(WindowHandle, pointX, pointY);
			if(itemInfo.ElementType == PivotGridElements.CustomizationListBoxItem) {
				return new PivotCustomizationListBoxItemTechnologyElement(this, itemInfo);
			}
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			var list = new List<UITechnologyElement>();
			// At most one item is added, so the count only separates a matching class name from
			// the fallback to the base search.
			if(searchProperties.ClassName.Value == "PivotCustomizationListBoxItem")
				list.Add(new PivotCustomizationListBoxItemTechnologyElement(this, searchProperties.Name.Value));
			if(list.Count == 0)
				return base.GetChildren(searchProperties);
			return list.ToArray();
		}
		public IntPtr PivotHandle {
			get {
				// The pivot grid's window handle is read as a string property and parsed as an
				// int.
				var handleStr = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "PivotGrid.Handle", new int[] { 36, 20 });
				return new IntPtr(CodedUIUtils.ConvertFromString<int>(handleStr));
			}
		}
	}
	[System.Runtime.InteropServices.ComVisible(true)]
	public class PivotCustomizationFormTechnologyElement : CustomizationFormTechnologyElement {
		public PivotCustomizationFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		protected override string GetName() {
			return Owner.Name + ClassName;
		}
	}
}
