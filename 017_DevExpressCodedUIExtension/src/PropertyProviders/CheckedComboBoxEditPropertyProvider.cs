/*
 * Applies checked-item properties to a checked combo box editor through the object
 * IpcConnectionHelper.GetRemoteObject returns for the editor's window handle. The string form and
 * the int-array form both become a list of indices. That list is compared with the element's
 * current CheckedIndices, so the remote call happens only when the two differ. A string array of
 * item texts goes straight to the remote side, and other property names fall back to
 * TextEditPropertyProvider.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class CheckedComboBoxEditPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, CheckedComboBoxEditTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.CheckedComboBoxEdit.CheckedIndicesAsString) {
				string valueAsString = propertyValue.ToString();
				List<int> checkedIndexes = new List<int>();
				// An empty string keeps the empty list, which unchecks everything; a string the
				// parser rejects (null) returns without touching the control.
				if(valueAsString != String.Empty) { 
					checkedIndexes = BaseListBoxControlPropertyProvider.GetIndicesListFromString(valueAsString);
					if(checkedIndexes == null) return;
				}
				List<int> currentCheckedIndexes = new List<int>(technologyElement.CheckedIndices);
				SetCheckedIndices(uiTestControl.WindowHandle, checkedIndexes, currentCheckedIndexes);
				return;
			} else if(propertyName == DXPropertyNames.CheckedComboBoxEdit.CheckedIndices) {
				// For CheckedIndices and CheckedItems, a value of any other type leaves the
				// control unchanged, because only the last branch delegates.
				if(propertyValue is int[]) {
					List<int> currentCheckedIndexes = new List<int>(technologyElement.CheckedIndices);
					List<int> checkedIndexes = new List<int>((int[])propertyValue);
					SetCheckedIndices(uiTestControl.WindowHandle, checkedIndexes, currentCheckedIndexes);
					return;
				}
			} else if(propertyName == DXPropertyNames.CheckedComboBoxEdit.CheckedItems) {
				if(propertyValue is string[]) {
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetCheckedComboBoxEditCheckedItems(uiTestControl.WindowHandle, (string[])propertyValue);
					return;
				}
			} else {
				TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
			}
		}
		/// <summary>
		/// Skips the remote call when AreListsEquals reports the wanted and current lists as equal.
		/// </summary>
		public static void SetCheckedIndices(IntPtr windowHandle, List<int> checkedIndices, List<int> currentCheckedIndices) {
			if(!BaseListBoxControlPropertyProvider.AreListsEquals(checkedIndices, currentCheckedIndices)) {
				IpcConnectionHelper.GetRemoteObject(windowHandle).XtraEditorsMethods.SetCheckedComboBoxEditCheckedIndices(windowHandle, checkedIndices.ToArray());
			}
		}
	}
}
