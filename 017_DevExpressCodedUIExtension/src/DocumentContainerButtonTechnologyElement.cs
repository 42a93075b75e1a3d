/*
 * Represents a caption button of a document container, identified only by its name. The button's
 * rectangle is looked up remotely by that name through the container's window handle, and nothing
 * checks at creation that a button with that name exists.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class DocumentContainerButtonTechnologyElement : NotControlBasedTechnologyElement {
		public DocumentContainerButtonTechnologyElement(DocumentContainerTechnologyElement parent, string buttonName)
			: base(parent) {
			this.nameInternal = buttonName;
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Button; } }
		/// <summary>
		/// This value must match the class name that DocumentContainerTechnologyElement.GetChildren
		/// checks before it creates buttons from search properties.
		/// </summary>
		public override string ClassName { get { return "WindowTitleButton"; } }
		public override string ElementRectangleAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDocumentContainerButtonRectangle(WindowHandle, Name);
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
	}
}
