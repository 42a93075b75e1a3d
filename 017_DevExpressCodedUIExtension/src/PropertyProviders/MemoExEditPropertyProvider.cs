/*
 * Sets a memo-with-popup editor's text and then, if a selection was encoded in the value, selects
 * that range in the popup's inner memo. The selection is set by looking up the memo's own window
 * handle and addressing it directly. Every property other than ValueAsString goes to the text
 * editor provider.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	using System;
	using System.Reflection;
	using DevExpress.CodedUIExtension.DXTestControls.v22_2;
	public class MemoExEditPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") {
				string valueType = SetPropertyValueManager.GetValueTypeName(uiTestControl);
				MemoExEditPropertyProvider.SetPropertyValueWithSelection(uiTestControl.WindowHandle, propertyValue, valueType);
				return;
			}
			TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
		}
		/// <summary>
		/// The text editor splitter separates the value into plain text and a selection range. If
		/// it cannot, nothing is set.
		/// </summary>
		public static void SetPropertyValueWithSelection(IntPtr windowHandle, object propertyValue, string valueType) {
			string textWithoutSelection;
			int selectionStart, selectionLength;
			if(TextEditPropertyProvider.SplitSelectionString(propertyValue, out textWithoutSelection, out selectionStart, out selectionLength)) {
				// EditValue is set to the text without the selection part, typed with the caller's
				// value type.
				IpcConnectionHelper.GetRemoteObject(windowHandle).SetProperty(windowHandle, "EditValue", textWithoutSelection, valueType);
				// A zero start with zero length means no selection was given, so the popup is not
				// touched.
				if(selectionStart == 0 && selectionLength == 0)
					return;
				// The inner memo's handle is read through the popup form as text. A null result
				// means there is no handle to address, and the selection is skipped.
				string handleToMemo = IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "_popupForm.Memo.Handle", new int[] { 36, 36, 20 });
				if(handleToMemo == null)
					return;
				// The handle text is parsed as an int and wrapped in an IntPtr, so later calls go
				// to the memo's own IPC object rather than the editor's.
				IntPtr memo = new IntPtr(int.Parse(handleToMemo));
				// SelectionStart is set before SelectionLength, each as text.
				IpcConnectionHelper.GetRemoteObject(memo).SetProperty(memo, "SelectionStart", selectionStart.ToString());
				IpcConnectionHelper.GetRemoteObject(memo).SetProperty(memo, "SelectionLength", selectionLength.ToString());
			}
		}
	}
}
