/*
 * Models a named group of gallery items, which has no window of its own, as a child of a gallery
 * control element. The group caption serves as name, text and friendly name, and its rectangle is
 * requested by caption from the gallery's window. Item searches under the group create
 * GalleryItemTechnologyElement children tied to the same gallery.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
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
	public class GalleryItemGroupTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Kept so that items created under this group are attached to the gallery, not to the
		/// group.
		/// </summary>
		protected DXTechnologyElement galleryControlInternal;
		public GalleryItemGroupTechnologyElement(DXTechnologyElement gallery, string groupCaption)
			: base(gallery) {
			this.nameInternal = groupCaption;
			galleryControlInternal = gallery;
		}
		public DXTechnologyElement GalleryControl { get { return this.galleryControlInternal; } }
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.GalleryItemGroup;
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
				// Passes null as the item caption, so only the group caption identifies what is
				// measured.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetGalleryItemRectangleFromCaption(WindowHandle, this.nameInternal, null);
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
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Only GalleryItem searches produce a child, named after the searched name; any other
			// class yields an empty array rather than a base search.
			if(searchProperties.ClassName.Compare(TestControlsHelper.DXControlTypes.GalleryItem))
				return new GalleryItemTechnologyElement[] { new GalleryItemTechnologyElement(GalleryControl, this.Name, searchProperties.Name.Value) };
			return new UITechnologyElement[0];
		}
	}
}
