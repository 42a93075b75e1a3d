/*
 * Sets the checked items of a checked list box control in the tested application through the IPC
 * remote object. Index input arrives either as a string, which the base list box provider parses,
 * or as an int array. Both index paths compare the requested indices with the element's current
 * CheckedIndices and send a new set only when the two differ. Checked items given as strings go
 * straight to the remote object, and unknown property names fall through to the base list box
 * provider.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class CheckedListBoxControlPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, CheckedListBoxControlTechnologyElement technologyElement, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "CheckedIndicesAsString":
                    string valueAsString = propertyValue.ToString();
                    List<int> checkedIndices = new List<int>();
                    // An empty string leaves checkedIndices empty, so it clears every check,
                    // unless nothing is checked now. A null parse result ends the call with
                    // nothing sent.
                    if(valueAsString != string.Empty) {
                        checkedIndices = BaseListBoxControlPropertyProvider.GetIndicesListFromString(valueAsString);
                        if(checkedIndices == null) {
                            //Wrong index
                            return;
                        }
                    }
                    List<int> currentCheckedIndices = new List<int>(technologyElement.CheckedIndices);
                    SetCheckedIndices(uiTestControl.WindowHandle, checkedIndices, currentCheckedIndices);
                    break;
                case "CheckedIndices":
                    // Values of any other type are ignored without error, and nothing is sent.
                    if(propertyValue is int[] ) {
                        currentCheckedIndices = new List<int>(technologyElement.CheckedIndices);
                        List<int> indices = new List<int>(propertyValue as int[]);
                        SetCheckedIndices(uiTestControl.WindowHandle, indices, currentCheckedIndices);
                        return;
                    }
                    break;
                case "CheckedItems":
                    if(propertyValue is string[]) {
                        IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetCheckedListBoxCheckedItems(uiTestControl.WindowHandle, propertyValue as string[]);
                        return;
                    }
                    break;
                default:
                    BaseListBoxControlPropertyProvider.SetPropertyValue(uiTestControl, technologyElement, propertyName, propertyValue);
                    break;
            }
        }
        public static void SetCheckedIndices(IntPtr windowHandle, List<int> checkedIndices) {
            IpcConnectionHelper.GetRemoteObject(windowHandle).XtraEditorsMethods.SetCheckedListBoxCheckedIndices(windowHandle, checkedIndices.ToArray());
        }
        /// <summary>
        /// Skips the remote call when AreListsEquals reports the requested and current lists as
        /// equal, so an unchanged state triggers no update.
        /// </summary>
        public static void SetCheckedIndices(IntPtr windowHandle, List<int> checkedIndices, List<int> currentCheckedIndices) {
            if(!BaseListBoxControlPropertyProvider.AreListsEquals(checkedIndices, currentCheckedIndices)) {
                SetCheckedIndices(windowHandle, checkedIndices);
            }
        }
    }
}
