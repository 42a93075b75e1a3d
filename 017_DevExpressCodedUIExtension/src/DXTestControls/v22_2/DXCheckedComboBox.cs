using DevExpress.Utils;
using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.CheckedComboBoxEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXCheckedComboBox : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXCheckedComboBox"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the indices of the items checked in the checked combo box.
            /// Identifies the <see cref="DXCheckedComboBox.CheckedIndices"/> property.
            /// </summary>
            public const string CheckedIndices = "CheckedIndices";
            /// <summary>
            /// The property that gets the text displayed in the text box portion of the checked combo box.
            /// Identifies the <see cref="DXCheckedComboBox.Text"/> property.
            /// </summary>
            public const string Text = "Text";
            /// <summary>
            /// The property that gets or sets the size of the checked combo box drop-down list.
            /// Identifies the <see cref="DXCheckedComboBox.PopupSize"/> property.
            /// </summary>
            public const string PopupSize = "PopupSize";
            /// <summary>
            /// <b>This API supports the .NET Framework infrastructure and is not intended to be used directly from your code.</b>
            /// Sets or retrieves the size of the combo box drop-down list in a string.
            /// Identifies the <see cref="DXCheckedComboBox.PopupSizeAsString"/> property.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public const string PopupSizeAsString = "PopupSizeAsString";
            /// <summary>
            /// The property that gets or sets the texts of the items checked in the checked combo box.
            /// Identifies the <see cref="DXCheckedComboBox.CheckedItems"/> property.
            /// </summary>
            public const string CheckedItems = "CheckedItems";
            /// <summary>
            /// The property that gets the texts of the items checked in the checked combo box as a string.
            /// Identifies the <see cref="DXCheckedComboBox.CheckedItemsAsString"/> property.
            /// </summary>
            public const string CheckedItemsAsString = "CheckedItemsAsString";
            /// <summary>
            /// The property that gets the texts of all items in the <see cref="DXCheckedComboBox"/> control.
            /// Identifies the <see cref="DXCheckedComboBox.ItemsText"/> property.
            /// </summary>
            public const string ItemsText = "ItemsText";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedComboBox"/> class.
        /// </summary>
        public DXCheckedComboBox() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedComboBox"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCheckedComboBox(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedComboBox"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXCheckedComboBox(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets indices of the items checked in the checked combo box.
        /// </summary>
        public override int[] CheckedIndices {
            // The indices are read and written through the base implementation. An index that is
            // out of range is not checked here.
            get { return base.CheckedIndices; }
            set { base.CheckedIndices = value; }
        }

        /// <summary>
        /// Gets the text displayed in the text box portion of the checked combo box.
        /// </summary>
        public new string Text { get { return base.Text; } }

        /// <summary>
        /// Sets or retrieves the size of the combo box drop-down list in a string.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string PopupSizeAsString {
            get {
                // Raw transport form of PopupSize. PopupSize parses it and writes it back in this
                // same string form.
                return (string)GetProperty(PropertyNames.PopupSizeAsString);
            }
            set {
                SetProperty(PropertyNames.PopupSizeAsString, value);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating the size of the <see cref="DXCheckedComboBox"/> drop-down area.
        /// </summary>
        public Size PopupSize {
            get {
                // The size is parsed from its string form on every read, so each read makes a
                // remote call.
                return CodedUIUtils.ConvertFromString<Size>(this.PopupSizeAsString);
            }
            set {
                // This writes under the same property name as PopupSizeAsString, using the
                // CodedUIUtils string form, so both properties stay in step.
                SetProperty(PropertyNames.PopupSizeAsString, CodedUIUtils.ConvertToString(value));
            }
        }

        /// <summary>
        /// Collapses the checked combo box control’s drop-down list. 
        /// </summary>
        public void ClosePopup() {
            IntPtr windowHandle = this.WindowHandle;
            var remoteObject = IpcConnectionHelper.GetRemoteObject(windowHandle);
            // The method is called by name inside the application. The argument array and the flag
            // are passed through as given.
            remoteObject.RunMethod(windowHandle, "ClosePopup()", new int[] { 20}, true);
        }

        /// <summary>
        /// Shows the checked combo box control’s drop-down list.
        /// </summary>
        public void OpenPopup() {
            IntPtr windowHandle = this.WindowHandle;
            var remoteObject = IpcConnectionHelper.GetRemoteObject(windowHandle);
            // This either returns the handle of the popup that is already open or opens it.
            // Calling it twice does not open a second popup.
            remoteObject.GetPopupHandleOrOpenPopup(windowHandle);
        }

        /// <summary>
        ///  Gets or sets an array of texts of the items checked in the <see cref="DXCheckedComboBox"/> control.
        /// </summary>
        public override string[] CheckedItems {
            // Reads and writes of item texts go through the base implementation.
            get { return base.CheckedItems; }
            set { base.CheckedItems = value; }
        }

        /// <summary>
        /// Gets an array of texts of all items in the <see cref="DXCheckedComboBox"/> control.
        /// </summary>
        public override string[] ItemsText { get { return base.ItemsText; } }

        /// <summary>
        /// Gets a string of texts of the items checked in the <see cref="DXCheckedComboBox"/> control.
        /// </summary>
        public override string CheckedItemsAsString { get { return base.CheckedItemsAsString; } }
    }
}
