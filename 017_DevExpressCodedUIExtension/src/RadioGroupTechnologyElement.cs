/*
 * Wraps a radio group editor and lets tests address its items. SelectedIndex is read remotely.
 * Items are produced in two ways: by hit-testing a screen point, which asks the remote side for
 * the item index under it; or by a search whose ClassName is RadioGroupItem and whose Name carries
 * an index in square brackets, matching the names that RadioGroupItemTechnologyElement generates.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RadioGroupTechnologyElement : BaseEditTechnologyElement {
        public RadioGroupTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.RadioGroup;
            }
        }
        public virtual int SelectedIndex {
            get {
                string selectedIndexString = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "SelectedIndex");
                int selectedIndex;
                // A null or non-numeric reply returns errorCode instead of throwing, so callers
                // compare against errorCode to detect a failed read.
                if ((selectedIndexString != null) && Int32.TryParse(selectedIndexString, out selectedIndex)) {
                    return selectedIndex;
                }
                return errorCode;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            if (propertyName == "SelectedIndex") {
                return SelectedIndex;
            }
            return base.GetPropertyValue(propertyName);
        }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Converts the screen point in place to coordinates relative to the control before the
            // remote hit test.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            int radioButtonIndex = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetRadioGroupItemIndex(WindowHandle, pointX, pointY);
            // A negative index means no item was hit, and the group itself is returned.
            if (radioButtonIndex >= 0) {
                return new RadioGroupItemTechnologyElement(this, radioButtonIndex);
            }
            return this;

        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {

            List<UITechnologyElement> result = new List<UITechnologyElement>();
            // All the conditions must hold: a name with both brackets and the RadioGroupItem
            // class. For example, Name group1Item[2] yields the substring 2 and item index 2.
            if (searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[") && searchProperties.Name.Value.Contains("]") && searchProperties.ClassName.Value == "RadioGroupItem") {
                string indexString = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "[", "]");
                int index;
                // Bracket content that does not parse adds nothing, and the base search runs.
                if (Int32.TryParse(indexString, out index)) {
                    // The item is created from the parsed index alone, without a remote call.
                    result.Add(new RadioGroupItemTechnologyElement(this, index));
                }
            }
            if (result.Count == 0) {
                return base.GetChildren(searchProperties);
            }
            return result.ToArray();
        }
    }
}
