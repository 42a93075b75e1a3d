/*
 * Adds gallery awareness to a popup bar control element. Hit tests first look for a gallery item
 * under the point, and searches for gallery item groups return a group element. Everything else
 * falls back to the popup bar control base.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITesting.HtmlControls;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.CodedUIExtension.Properties;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class GalleryDropDownBarControlTechnologyElement : CustomPopupBarControlTechnologyElement {
		public GalleryDropDownBarControlTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ClassName {
			get {
				return "GalleryDropDownBarControl";
			}
		}
		public override Microsoft.VisualStudio.TestTools.UITest.Extension.IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// Copies are converted so the untouched screen coordinates can still be handed to the
			// base hit test when no item is found.
			int relPointX = pointX;
			int relPointY = pointY;
			GetRelativePointFromScreenPoint(ref relPointX, ref relPointY);
			string groupName;
			string itemName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetGalleryItemCaptionFromPoint(WindowHandle, relPointX, relPointY, out groupName);
			// A null caption means no gallery item is under the point; the returned group name
			// becomes the item's parent group.
			if(itemName != null)
				return new GalleryItemTechnologyElement(this, groupName, itemName);
			return base.GetChildFromPoint(pointX, pointY);
		}
		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// The group is built from the searched name alone, with no remote lookup at this
			// point.
			if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.GalleryItemGroup)
				return new GalleryItemGroupTechnologyElement[] { new GalleryItemGroupTechnologyElement(this, searchProperties.Name.Value) };
			return base.GetChildren(searchProperties);
		}
	}
}
