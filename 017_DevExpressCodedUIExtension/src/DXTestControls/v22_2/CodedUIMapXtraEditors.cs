/*
 * Adds DevExpress editor controls to Coded UI tests: a base edit, popup edits and lookup edits.
 * Simple state travels as properties through GetProperty and SetProperty. Popup and lookup actions
 * go to the remote object for the editor's window handle. PopupSize is a typed view over the
 * string property PopupSizeAsString, converted both ways by CodedUIUtils.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Drawing;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Abstract base for editors; it only re-exposes Appearance and supplies its own PropertyNames.
    /// </summary>
    public abstract class DXBaseEdit : DXTestControl {
        public DXBaseEdit(UITestControl parent) : base(parent) { }
        public DXBaseEdit(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        public DXBaseEdit()
            : this(null) {
        }
        public override AppearanceObject Appearance { get { return base.Appearance; } }

        #region DXBaseEdit Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
        }
        #endregion
    }
    public class DXLookUpEdit : DXPopupEdit {
        public DXLookUpEdit() : this(null) { }
        public DXLookUpEdit(UITestControl testControl) : base(testControl) { }
        public DXLookUpEdit(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }
        public override int SelectedIndex {
            get { return base.SelectedIndex; }
            set { base.SelectedIndex = value; }
        }

        /// <summary>
        /// Sets the editor value through the remote editor methods instead of SetProperty. The
        /// value is wrapped in a ValueStruct, and the window handle is read through the
        /// WindowHandle property.
        /// </summary>
        public void SetValueByDisplayMember(object value) {
            IntPtr handle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper.GetRemoteObject(handle).XtraEditorsMethods.SetLookUpEditBaseValue(handle, new ValueStruct(value), true);
        }
        #region DXLookUpEdit Specific Property Names
        public new class PropertyNames : DXTextEdit.PropertyNames {
            public const string SelectedIndex = "SelectedIndex";
        }
        #endregion

    }
    public class DXPopupEdit : DXTextEdit {
        public DXPopupEdit()
            : this(null) {
        }
        public DXPopupEdit(UITestControl parent) : base(parent) { }
        public DXPopupEdit(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }
        /// <summary>
        /// Raw string form of the popup size, hidden from IntelliSense; PopupSize converts to and
        /// from it.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string PopupSizeAsString
        {
            get { return (string)GetProperty("PopupSizeAsString"); }
            set { SetProperty("PopupSizeAsString", value); }
        }
        /// <summary>
        /// Its setter writes the string property directly rather than through PopupSizeAsString's
        /// setter, so both paths send the same converted string.
        /// </summary>
        public Size PopupSize
        {
            get { return CodedUIUtils.ConvertFromString<Size>(PopupSizeAsString); }
            set { SetProperty("PopupSizeAsString", CodedUIUtils.ConvertToString(value)); }
        }
        
        /// <summary>
        /// Closes the popup by asking the remote object to run the ClosePopup() method on this
        /// editor, passing the argument array and flag as they stand.
        /// </summary>
        public void ClosePopup() {
            IntPtr handle = this.WindowHandle;
            IpcConnectionHelper.GetRemoteObject(handle).RunMethod(handle, "ClosePopup()", new int[]{20},true);
        }
        /// <summary>
        /// Opens the popup through the remote object's combined get-handle-or-open call for this
        /// editor's window handle.
        /// </summary>
        public void OpenPopup() {
            IntPtr handle = this.WindowHandle;
            IpcConnectionHelper.GetRemoteObject(handle).GetPopupHandleOrOpenPopup(handle);
        }
        #region DXPopupEdit Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string PopupSize = "PopupSize";
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public const string PopupSizeAsString = "PopupSizeAsString";
        }
        #endregion
    }
}
