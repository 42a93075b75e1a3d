/*
 * Checks or unchecks a single item of a checked list box by editing its parent's full set of
 * checked indices. Checked, CheckState and CheckStateAsString are each reduced to a bool.
 * SetItemCheckState then reads the parent's current CheckedIndices, adds or removes the item's
 * ChildIndex, and hands the whole list to the list box provider. Any other property name throws
 * NotSupportedException.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class CheckedListBoxItemPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "Checked") {
                SetItemCheckState(uiTestControl, (bool)propertyValue);
            }
            else if(propertyName == "CheckState") {
                // Only CheckState.Checked counts as checked, so both Indeterminate and Unchecked
                // clear the item.
                if((CheckState)propertyValue == CheckState.Checked) {
                    SetItemCheckState(uiTestControl, true);
                }
                else {
                    SetItemCheckState(uiTestControl, false);
                }
            }
            else if(propertyName == "CheckStateAsString") {
                if(CodedUIUtils.ConvertFromString<CheckState>(CodedUIUtils.ConvertToString(propertyValue)) == CheckState.Checked) {
                    SetItemCheckState(uiTestControl, true);
                }
                else {
                    SetItemCheckState(uiTestControl, false);
                }
            }
            else {
                throw new NotSupportedException();
            }
        }
        /// <summary>
        /// Does nothing when the item's technology element, or its parent, is not of the checked
        /// list box types. The remote call is made only when the state actually changes. With
        /// current indices [0, 2], checking item 2 sends nothing, while unchecking it sends [0].
        /// </summary>
        public static void SetItemCheckState(UITestControl item, bool isChecked) {
            CheckedListBoxControlItemTechnologyElement element = item.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as CheckedListBoxControlItemTechnologyElement;
            if(element != null) {
                CheckedListBoxControlTechnologyElement checkedListBox = element.Parent as CheckedListBoxControlTechnologyElement;
                if(checkedListBox != null) {
                    List<int> currentCheckedIndices = new List<int>(checkedListBox.CheckedIndices);
                    int elementIndex = element.ChildIndex;
                    if(isChecked) {
                        if(!currentCheckedIndices.Contains(elementIndex)) {
                            currentCheckedIndices.Add(elementIndex);
                            CheckedListBoxControlPropertyProvider.SetCheckedIndices(checkedListBox.WindowHandle, currentCheckedIndices);
                        }
                    }
                    else {
                        if(currentCheckedIndices.Contains(elementIndex)) {
                            currentCheckedIndices.Remove(elementIndex);
                            CheckedListBoxControlPropertyProvider.SetCheckedIndices(checkedListBox.WindowHandle, currentCheckedIndices);
                        }
                    }
                }
            }
        }
    }
}
