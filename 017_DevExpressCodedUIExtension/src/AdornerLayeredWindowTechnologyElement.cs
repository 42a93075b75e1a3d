/*
 * Represents an adorner's layered window as a window-backed element whose parent is the control it
 * adorns. The constructor resolves that parent at once by reading the adorned control's handle
 * from the remote side over IPC. Hit testing and child searches both produce document selector
 * item children. Hit testing asks the parent's window, not this one.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AdornerLayeredWindowTechnologyElement : DXTechnologyElement {
		/// <summary>
		/// Handle of the adorned control, set by SetParentAndHierarchyLevel from the remote
		/// "Adorner.AdornedControl.Handle" property. It stays IntPtr.Zero when that property comes
		/// back null.
		/// </summary>
		public IntPtr AdornedControlHandle;
		public AdornerLayeredWindowTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
			SetParentAndHierarchyLevel();
		}
		protected override void SetParentAndHierarchyLevel() {
			// The remote lookup runs only while no parent is set. The hierarchy level of 1 and the
			// asked flag are set on every call, including when a parent already exists.
			if (parentInternal == null) {
				string windowHandleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Adorner.AdornedControl.Handle");
				if (windowHandleAsString != null)
					AdornedControlHandle = new IntPtr(windowHandleAsString.ConvertFromString<Int32>());
				// If the property was null, the factory is called with IntPtr.Zero.
				parentInternal = UIElementFactory.GetUIElement(AdornedControlHandle);
			}
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The screen point is passed unchanged to the parent's window handle; no conversion to
			// relative coordinates is done here.
			string documentSelectorItemName = IpcConnectionHelper.GetRemoteObject(Parent.WindowHandle).BarsMethods.GetDocumentSelectorItemNameFromPoint(Parent.WindowHandle, pointX, pointY);
			if (documentSelectorItemName != null)
				return new DocumentSelectorItemTechnologyElement(this, documentSelectorItemName);
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// A DocumentSelectorItem search builds the child straight from the search Name,
			// without asking the remote side whether it exists.
			if (searchProperties.ClassName.Compare("DocumentSelectorItem")) {
				return new UITechnologyElement[1] { new DocumentSelectorItemTechnologyElement(this,
							searchProperties.Name.Value) };
			}
			return base.GetChildren(searchProperties);
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Window;
			}
		}
		protected override string GetName() {
			return ClassName;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override string ClassName { get { return "AdornerLayeredWindow"; } }
		public override bool  NeedToBeFoundAgain() {
			return false;
		}
	}
}
