/*
 * Element for a vertical grid's customization list box. Through the IPC connection, it turns a
 * screen point or a searched name into an item index. It then asks which grid row that item stands
 * for and wraps both in a VerticalGridCustomizationListBoxItemTechnologyElement. When no item or
 * row is found, a point gives the list box itself and a search falls back to the base class's
 * children.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Collections.Generic;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class VerticalGridCustomizationListBoxTechnologyElement : BaseListBoxControlTechnologyElement {
		public VerticalGridCustomizationListBoxTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The point is turned from screen to list box coordinates before the index is asked
			// for; a negative index means no item is there.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetBaseListBoxControlItemIndex(WindowHandle, pointX, pointY);
			if(index >= 0) {
				VerticalGridRowTechnologyElement innerElement = GetItemInnerElement(index);
				if(innerElement != null)
					return new VerticalGridCustomizationListBoxItemTechnologyElement(this, index, innerElement);
			}
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> childrenList = new List<UITechnologyElement>();
			// The item is found by the searched Name alone, so at most one child is built here.
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetCustomizationListBoxItemIndex(WindowHandle, searchProperties.Name.Value);
			if(index >= 0) {
				VerticalGridRowTechnologyElement innerElement = GetItemInnerElement(index);
				if(innerElement != null)
					childrenList.Add(new VerticalGridCustomizationListBoxItemTechnologyElement(this, index, innerElement));
			}
			if(childrenList.Count == 0) return base.GetChildren(searchProperties);
			return childrenList.ToArray();
		}
		protected VerticalGridRowTechnologyElement GetItemInnerElement(int itemIndex) {
			IntPtr verticalGridHandle;
			VerticalGridElementInfo verticalGridElementInfo;
			// The remote call returns the grid's window and the row's info; a row element is built
			// only when that window yields a VerticalGridTechnologyElement, otherwise null is
			// returned.
			if(IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetInnerElementInformationForCustomizationListBoxItem(WindowHandle, itemIndex, out verticalGridHandle, out verticalGridElementInfo)) {
				VerticalGridTechnologyElement verticalGridControl = UIElementFactory.GetUIElement(verticalGridHandle) as VerticalGridTechnologyElement;
				if(verticalGridControl != null) {
					return new VerticalGridRowTechnologyElement(verticalGridControl, verticalGridElementInfo);
				}
			}
			return null;
		}
	}
}
