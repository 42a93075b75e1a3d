/*
 * Represents a floating scroll bar whose state is read from its Owner object in the tested
 * process. The class name, name, value, location and visibility are each fetched as an Owner
 * property path over IPC. SetParentAndHierarchyLevel takes the owner's parent window directly when
 * Utilities.GetDXControlNumber reports a positive count for it. Otherwise it asks the remote side
 * for the nearest parent and its depth.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class FloatingScrollBarTechnologyElement : ScrollBarBaseTechnologyElement {
		public FloatingScrollBarTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		protected override string GetScrollBarRealClassName() {
			return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Owner.GetType().Name", new int[] { 36, 20, 20 });
		}
		protected override string GetScrollBarRealName() {
			return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "Owner.Name", new int[] { 36, 20 });
		}
		protected override void SetParentAndHierarchyLevel() {
			// The owner's parent handle arrives as a string and is parsed as an int. A zero handle
			// leaves the parent unset, but wasParentAsked is still set, so the lookup is not
			// repeated.
			IntPtr parentWindow = new IntPtr(CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Owner.Parent.Handle", new int[] { 36, 20, 20 })));
			if(parentWindow != IntPtr.Zero) {
				this.hierarchyLevelInternal = 1;
				if(Utilities.GetDXControlNumber(parentWindow) > 0) {
					parentInternal = UIElementFactory.GetUIElement(parentWindow);
				}
				else { 
					// The level adds the remote parent depth to the starting value of 1: a
					// reported depth of 2 gives a hierarchy level of 3. If no real parent is
					// found, the level stays 1 and no parent is set.
					int parentHierarchyLevel;
					var realParent = IpcConnectionHelper.GetRemoteObject(parentWindow).GetParentHandle(parentWindow, out parentHierarchyLevel);
					if(realParent != IntPtr.Zero) {
						this.parentInternal = UIElementFactory.GetUIElement(realParent);
						this.hierarchyLevelInternal = parentHierarchyLevel + this.hierarchyLevelInternal;
					} 
				}
			}
			wasParentAsked = true;
		}
		public override string ValueAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Owner.Value", new int[] { 36, 20 });
			}
		}
		public override string Location {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Owner.Location", new int[] { 36, 20 });
			}
		}
		public override bool Visible {
			get {
				// Visibility comes from the owner's ActualVisible, parsed from its string form to
				// bool.
				return CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Owner.ActualVisible", new int[] { 36, 20 }));
			}
		}
	}
}
