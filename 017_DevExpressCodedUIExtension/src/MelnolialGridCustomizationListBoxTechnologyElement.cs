namespace DevExpress.CodedUIExtension {
	using System;
	using System.Collections.Generic;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class MelnolialGridCustomizationListBoxTechnologyElement : BaseListBoxControlTechnologyElement {
		public MelnolialGridCustomizationListBoxTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		/// <summary>
		/// Falls back to the list box itself when no item is under the point or its row cannot be
		/// resolved.
		/// </summary>
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetBaseListBoxControlItemIndex(WindowHandle, pointX, pointY);
			if(index >= 0) {
				MelnolialGridRowTechnologyElement innerElement = GetItemInnerElement(index);
				if(innerElement != null)
					return new MelnolialGridCustomizationListBoxItemTechnologyElement(this, index, innerElement);
			}
			return this;
		}
		/// <summary>
		/// Only a lookup by Name is done; when it finds nothing the base search handles the
		/// request.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> childrenList = new List<UITechnologyElement>();
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetCustomizationListBoxItemIndex(WindowHandle, searchProperties.Name.Value);
			if(index >= 0) {
				MelnolialGridRowTechnologyElement innerElement = GetItemInnerElement(index);
				if(innerElement != null)
					childrenList.Add(new MelnolialGridCustomizationListBoxItemTechnologyElement(this, index, innerElement));
			}
			if(childrenList.Count == 0) return base.GetChildren(searchProperties);
			return childrenList.ToArray();
		}
		/// <summary>
		/// Returns null when the remote side reports no row for the item or the handle is not a
		/// melnolial grid.
		/// </summary>
		protected MelnolialGridRowTechnologyElement GetItemInnerElement(int itemIndex) {
			IntPtr melnolialGridHandle;
			MelnolialGridElementInfo melnolialGridElementInfo;
			if(IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetInnerElementInformationForCustomizationListBoxItem(WindowHandle, itemIndex, out melnolialGridHandle, out melnolialGridElementInfo)) {
				MelnolialGridTechnologyElement melnolialGridControl = UIElementFactory.GetUIElement(melnolialGridHandle) as MelnolialGridTechnologyElement;
				if(melnolialGridControl != null) {
					return new MelnolialGridRowTechnologyElement(melnolialGridControl, melnolialGridElementInfo);
				}
			}
			return null;
		}
	}
}
