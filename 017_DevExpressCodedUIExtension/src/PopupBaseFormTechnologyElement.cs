/*
 * Represents the popup form of a drop-down editor and ties it back to the editor that owns it. The
 * owner's handle is read remotely from OwnerEdit.Handle, parsed as an int and resolved to an
 * element through UIElementFactory. The owner then becomes the popup's parent at hierarchy level
 * 1, and its name plus PopupForm gives the popup's name, matching what
 * PopupBaseEditTechnologyElement searches for.
 */
using DevExpress.Utils.CodedUISupport;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PopupBaseFormTechnologyElement : DXTechnologyElement {
        protected DXTechnologyElement ownerEditInternal;
        public PopupBaseFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
            // int.Parse throws if the returned string is not an integer.
            IntPtr ownerEditHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "OwnerEdit.Handle")));
            this.ownerEditInternal = UIElementFactory.GetUIElement(ownerEditHandle);
        }
        /// <summary>
        /// Without an owner element, the default parent resolution is used. Otherwise the owner is
        /// set as parent directly and wasParentAsked marks the parent as already determined.
        /// </summary>
        protected override void SetParentAndHierarchyLevel() {
            DXTechnologyElement ownerEdit = this.OwnerEdit;
            if (ownerEdit == null) {
                base.SetParentAndHierarchyLevel();
                return;
            }
            this.parentInternal = ownerEdit;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Window;
            }
        }
        public virtual DXTechnologyElement OwnerEdit {
            get {
                // Repeats the constructor's lookup lazily while the cached owner is null, for
                // example when the factory returned null at construction.
                if (this.ownerEditInternal == null) {
                    IntPtr ownerEditHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "OwnerEdit.Handle")));
                    this.ownerEditInternal = UIElementFactory.GetUIElement(ownerEditHandle);

                }
                return this.ownerEditInternal;
            }
        }
        protected override string GetName() {
            return this.OwnerEdit.Name + "PopupForm";
        }
    }
}
