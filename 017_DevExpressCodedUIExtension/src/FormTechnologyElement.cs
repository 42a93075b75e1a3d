/*
 * Provides two form elements for Coded UI. CustomizationFormTechnologyElement is a window-type
 * element with a fixed class name. It finds its owner control through a remote property query over
 * IPC and places itself one level below that owner. It also turns title-button hits and searches
 * into FormElementTechnologyElement children. XtraFormTechnologyElement wraps an MSAA element,
 * taking its name, friendly name and class name from it, and counts any DX element with the same
 * window handle as equal.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.CodedUITest.Utils;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public abstract class CustomizationFormTechnologyElement : DXTechnologyElement {
		protected DXTechnologyElement ownerInternal;
		public CustomizationFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Window;
			}
		}
		public override string ClassName {
			get {
				return "CustomizationForm";
			}
		}
		public virtual IntPtr OwnerHandle {
			get {
				// The remote process returns the owner's handle as a decimal string, and
				// Int32.Parse throws if the reply is not a number.
				return new IntPtr(Int32.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "ControlOwner.Handle")));
			}
		}
		public virtual DXTechnologyElement Owner {
			get {
				// The owner is cached once found; a null lookup is repeated on the next read.
				if(ownerInternal == null)
					ownerInternal = UIElementFactory.GetUIElement(OwnerHandle);
				return ownerInternal;
			}
		}
		protected override void SetParentAndHierarchyLevel() {
			if(Owner == null) {
				base.SetParentAndHierarchyLevel();
				return;
			}
			// With a known owner the form reports the owner as parent at level 1 and marks the
			// parent as resolved, without calling the base lookup.
			parentInternal = Owner;
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			int relativePointX = pointX;
			int relativePointY = pointY;
			// The screen point is copied before conversion, so the base call below still receives
			// the original screen coordinates.
			GetRelativePointFromScreenPoint(ref relativePointX, ref relativePointY);
			var formElement = IpcConnectionHelper.GetRemoteObject(WindowHandle).UtilsMethods.GetXtraFormElementFromPoint(WindowHandle, relativePointX, relativePointY);
			// Only title buttons get their own child element; any other hit falls back to the base
			// hit test.
			if(formElement.ElementType == FormElements.TitleButton)
				return new FormElementTechnologyElement(this, formElement);
			return base.GetChildFromPoint(pointX, pointY);
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// The button element is built straight from the searched Name, with no remote check
			// that such a button exists.
			if(searchProperties.ClassName.Compare("WindowTitleButton")) {
				var titleButtonInfo = new FormElementInfo() { ElementType = FormElements.TitleButton, Name = searchProperties.Name.Value };
				return new[] { new FormElementTechnologyElement(this, titleButtonInfo) };
			}
			return base.GetChildren(searchProperties);
		}
	}
	[ComVisible(true)]
	public class XtraFormTechnologyElement : DockingFormTechnologyElement {
		protected IUITechnologyElement msaaElementInternal;
		public XtraFormTechnologyElement(IUITechnologyElement msaaElement)
			: base(msaaElement.WindowHandle) {
			msaaElementInternal = msaaElement;
		}
		protected override string GetName() {
			return MsaaElement.Name;
		}
		protected override string GetFriendlyName() {
			return MsaaElement.FriendlyName;
		}
		public override UITechnologyElement TopLevelElement {
			get {
				// A form with no parent is its own top-level element.
				if(Parent == null)
					return this;
				return base.TopLevelElement;
			}
			set {
				base.TopLevelElement = value;
			}
		}
		public override string ClassName {
			get {
				// The class name is read from the MSAA element once and then cached.
				if(classNameInternal == null)
					classNameInternal = MsaaElement.ClassName;
				return classNameInternal;
			}
		}
		public IUITechnologyElement MsaaElement {
			get { return msaaElementInternal; }
		}
		protected override FormElementInfo GetChildInfoFromPoint(int pointX, int pointY) {
			return IpcConnectionHelper.GetRemoteObject(WindowHandle).UtilsMethods.GetXtraFormElementFromPoint(WindowHandle, pointX, pointY);
		}
		public override bool Equals(IUITechnologyElement element) {
			// Any DXTechnologyElement with the same window handle counts as equal, whatever its
			// concrete type; a null or non-DX element is never equal.
			return element is DXTechnologyElement && WindowHandle == element.WindowHandle;
		}
		public override bool Equals(object obj) {
			return Equals(obj as IUITechnologyElement);
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
	}
}
