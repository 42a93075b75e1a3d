/*
 * Sets combo box editor properties from test values, doing every read and write through the remote
 * object for the control's window handle. For ValueAsString, TextEditPropertyProvider first splits
 * off any selection part. The remaining text is matched against the items: a listed value is
 * chosen by SelectedIndex, and an unlisted one is written as EditValue. The auto-search helpers
 * parse a value tagged with "[AutoSearchText]" and set AutoSearchText to a prefix of the text
 * shown once the value is set.
 */
using System;
using System.Linq;
using System.Diagnostics;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using System.Reflection;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;

namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class ComboBoxEditPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, String propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.ComboBoxEdit.ValueAsString) {
				int itemsCount = int.Parse(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, "Properties.Items.Count"));
				string newValue;
				int selectionStart;
				int selectionLength;
				// If the selection string cannot be split, nothing is set.
				if(TextEditPropertyProvider.SplitSelectionString(propertyValue, out newValue, out selectionStart, out selectionLength)) { 
					for(int i = 0; i < itemsCount; i++) {
						// Each item is read with its own remote call and compared with newValue;
						// the first match wins, so duplicate texts select the lowest index.
						if(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, "Properties.Items[" + i + "]") == newValue) {
							IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "SelectedIndex", i.ToString());
							// A start of -1 puts the caret at the end of the text now shown, e.g.
							// after selecting an item "Red" the start becomes 3.
							if(selectionStart == -1) {
								selectionStart = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetPropertyFast(uiTestControl.WindowHandle, DXPropertyNames.TextControl.Text).Length;
							}
							TextEditPropertyProvider.SetSelection(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(selectionStart), CodedUIUtils.ConvertToString(selectionLength));
							return;
						}
					}
					// No item matched, so the text is written as EditValue with the type name
					// GetValueTypeName reports for the control.
					string savedEditValueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl);
					TextEditPropertyProvider.SetPropertyValueWithSelection(uiTestControl.WindowHandle, newValue, selectionStart, selectionLength, DXPropertyNames.TextEdit.EditValue, DXPropertyNames.TextEdit.EditValue, savedEditValueTypeName );
					return;
				}
			} else if(propertyName == DXPropertyNames.ComboBoxEdit.SelectedIndex) {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, DXPropertyNames.ComboBoxEdit.SelectedIndex, propertyValue.ToString());
				return;
			} else {
				TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
			}
		}
		/// <summary>
		/// A null input returns true with newValue null and length 0, and input without the marker
		/// returns true with the whole text. With the marker, the text before it minus one
		/// separator character becomes newValue: "abc [AutoSearchText]2" gives "abc" and, when the
		/// rest parses, length 2. A failed parse, or the exception Substring throws when the marker
		/// is at index 0, yields false.
		/// </summary>
		public static bool SplitAutoSearchTextString(object propertyValue, out string newValue, out int autoSearchTextLength) {
			newValue = null;
			autoSearchTextLength = 0;
			string valueAsString = null;
			if(propertyValue != null) {
				valueAsString = propertyValue.ToString();
			} else {
				return true;
			}
			if(!valueAsString.Contains("[AutoSearchText]")) {
				newValue = valueAsString;
				return true;
			}
			try {
				newValue = valueAsString.Substring(0, valueAsString.LastIndexOf("[AutoSearchText]") - 1);
				string autoSearchTextLengthAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[AutoSearchText]", null);
				if(int.TryParse(autoSearchTextLengthAsString, out autoSearchTextLength)) {
					return true;
				}
			} catch(Exception e) {
				Trace.WriteLine(" SplitAutoSearchTextString method in TextEditPropertyProvider threw " + e.Message);
			}
			return false;
		}
		/// <summary>
		/// The value is written first because SetAutoSearchText takes its prefix from the Text that
		/// value produces.
		/// </summary>
		public static void SetPropertyValueWithAutoSearchText(UITestControl uiTestControl, string newValue, int autoSearchTextLength, string propertyName) {
			string savedEditValueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl);
			IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, DXPropertyNames.TextEdit.EditValue, newValue, savedEditValueTypeName);
			SetAutoSearchText(uiTestControl.WindowHandle, autoSearchTextLength);
		}
		public static void SetAutoSearchText(IntPtr windowHandle, int autoSearchTextLength) {
			string newAutoSearchText;
			if(autoSearchTextLength == 0) {
				newAutoSearchText = String.Empty;
			} else { 
				string text = IpcConnectionHelper.GetRemoteObject(windowHandle).GetPropertyFast(windowHandle,DXPropertyNames.ComboBoxEdit.Text);
				// The length is clipped to the text: "Apple" with 3 gives "App", and with 9 gives
				// "Apple".
				if(text.Length > autoSearchTextLength) { 
					newAutoSearchText = text.Substring(0, autoSearchTextLength);
				} else {
					newAutoSearchText = text;
				}
			}
			IpcConnectionHelper.GetRemoteObject(windowHandle).SetProperty(windowHandle, DXPropertyNames.ComboBoxEdit.AutoSearchText, newAutoSearchText);
		}
	}
}
