/*
 * Models a single gallery item, identified by its group caption and its own caption, as a
 * windowless element of a gallery control. Its parent is set to a new group element built from the
 * group caption, and Parent.Name supplies that caption to the remote lookups. Its screen bounds
 * are computed by offsetting the item's relative rectangle from the gallery control's own bounds.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Drawing;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class GalleryItemTechnologyElement : NotControlBasedTechnologyElement {
		protected DXTechnologyElement galleryControlInternal;
		public GalleryItemTechnologyElement(DXTechnologyElement gallery, string groupCaption, string itemCaption)
			: base(gallery) {
			this.nameInternal = itemCaption;
			this.parentInternal = new GalleryItemGroupTechnologyElement(gallery, groupCaption);
			galleryControlInternal = gallery;
		}
		public DXTechnologyElement GalleryControl { get { return this.galleryControlInternal; } }
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.GalleryItem;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				return this.ControlTypeName;
			}
		}
		protected override string GetName() {
			return nameInternal;
		}
		public override string ElementRectangleAsString {
			get {
				string rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetGalleryItemRectangleFromCaption(WindowHandle, this.Parent.Name, this.Name);
				// A null rectangle leads to one attempt to make the item visible and a single
				// repeated lookup; if the result is still null, null is returned.
				if(rect == null) {
					IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.MakeGalleryItemVisible(WindowHandle, this.Parent.Name, this.Name);
					rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetGalleryItemRectangleFromCaption(WindowHandle, this.Parent.Name, this.Name);
				}
				return rect;
			}
		}
		public override string Text {
			get {
				return this.Name;
			}
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "Text")
				return this.Text;
			return base.GetPropertyValue(propertyName);
		}
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			// Bounds start from the gallery control, not from the group parent; with a null string
			// they remain the gallery's bounds.
			GalleryControl.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null) return;
			// Example: a gallery at (300, 100) and an item at (8, 40, 64, 64) give (308, 140, 64,
			// 64).
			Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left += relativeRectangle.Left;
			top += relativeRectangle.Top;
			width = relativeRectangle.Width;
			height = relativeRectangle.Height;
		}
	}
}
