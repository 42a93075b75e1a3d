/*
 * Applies text-editor properties to a remote control and carries the selection-string protocol
 * that other providers reuse. A value may end in "[SelectionStart]n" and optionally
 * "[SelectionLength]m". SplitSelectionString separates the value from those numbers,
 * SetPropertyValueWithSelection writes the value, and SetSelection runs Select on the remote
 * editor. A start of -1 puts the caret after the text. Property names that are not handled here
 * are ignored.
 */
using System;
using DevExpress.CodedUIExtension;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System.Diagnostics;

namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class TextEditPropertyProvider
    {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue)
        {
            string valueAsString = CodedUIUtils.ConvertToString(propertyValue);

            if (propertyName == "ValueAsString")
            {
                // Consumes any type name saved by a prior ValueTypeName write, so the edit value
                // is converted to that type on the remote side.
                string valueType = SetPropertyValueManager.GetValueTypeName(uiTestControl);
                SetPropertyValueWithSelection(uiTestControl.WindowHandle, propertyValue, "EditValue", "EditValue", valueType);
            }
            else if (propertyName == "Value")
            {
                // The runtime type of the supplied object is sent with its string form, so the
                // remote side can rebuild a value of the same type. A null value sends no type.
                string propertyValueType = null;
                if (propertyValue != null) propertyValueType = propertyValue.GetType().FullName;
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "EditValue", valueAsString, propertyValueType);
            }
            else if (propertyName == "Text")
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "Text", valueAsString);
            else if (propertyName == "SelectionStart")
            {
                // Passing null for the length makes SetSelection keep the current length. Any
                // failure is discarded.
                try
                {
                    SetSelection(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(propertyValue), null);
                }                
                catch
                {
                }
            }
            else if (propertyName == "SelectionLength")
            {
                try
                {
                    SetSelection(uiTestControl.WindowHandle, null, CodedUIUtils.ConvertToString(propertyValue));
                }                
                catch
                {
                }
            }
        }

        /// <summary>
        /// When the value cannot be parsed, nothing is written.
        /// </summary>
        public static void SetPropertyValueWithSelection(IntPtr windowHandle, object propertyValue, string propertyName, string propertyNameIfValueIsEmpty, string valueType)
        {
                string newValue;
                int selectionStart, selectionLength;
                if (SplitSelectionString(propertyValue, out newValue, out selectionStart, out selectionLength))
                {
                    SetPropertyValueWithSelection(windowHandle, newValue, selectionStart, selectionLength, propertyName, propertyNameIfValueIsEmpty, valueType);
                }
        }

        public static void SetPropertyValueWithSelection(IntPtr windowHandle, string newValue, int selectionStart, int selectionLength, string propertyName, string propertyNameIfValueIsEmpty, string valueType)
        {
            // An empty string clears the value by setting the alternate property to null.
            // Selection is not touched in this case.
            if (newValue == string.Empty)
            {
                IpcConnectionHelper.GetRemoteObject(windowHandle).SetProperty(windowHandle, propertyNameIfValueIsEmpty, null);
                return;
            }
            else
            {
                // Only EditValue writes carry the value type name.
                if (propertyName == "EditValue")
                    IpcConnectionHelper.GetRemoteObject(windowHandle).SetProperty(windowHandle, propertyName, newValue, valueType);
                else
                    IpcConnectionHelper.GetRemoteObject(windowHandle).SetProperty(windowHandle, propertyName, newValue);
            }
            // For example, after writing "hello" with no selection given, the start becomes 5 and
            // the length 0, which places the caret at the end.
            if (selectionStart == -1)
                selectionStart = IpcConnectionHelper.GetRemoteObject(windowHandle).GetPropertyFast(windowHandle, "Text").Length;

            SetSelection(windowHandle, CodedUIUtils.ConvertToString(selectionStart), CodedUIUtils.ConvertToString(selectionLength));
        }

        /// <summary>
        /// Always returns true for a null value (newValue null, start -1, length 0) and for a
        /// string without a selection marker, which is passed through unchanged. It returns false
        /// only when parsing throws, and the error is written to Trace.
        /// </summary>
        public static bool SplitSelectionString(object propertyValue, out string newValue, out int selectionStart, out int selectionLength)
        {
            newValue = null;
            selectionLength = 0;
            selectionStart = -1;
            string propertyValueAsString = null;
            if (propertyValue != null)
                propertyValueAsString = propertyValue.ToString();
            else
                return true;
            if (!propertyValueAsString.Contains("[SelectionStart]"))
            {
                newValue = propertyValueAsString;
                return true;
            }
            try
            {
                if (propertyValueAsString.Contains("[SelectionLength]"))
                {
                    // The character just before the last "[SelectionStart]" is dropped as a
                    // separator. For example, "abc [SelectionStart]1[SelectionLength]2" gives
                    // "abc", start 1 and length 2. A marker at position 0 makes Substring throw,
                    // which leads to false.
                    newValue = propertyValueAsString.Substring(0, propertyValueAsString.LastIndexOf("[SelectionStart]") - 1);
                    selectionStart = int.Parse(Utilities.GetStringBetweenTwoSubstrings(propertyValueAsString, "[SelectionStart]", "[SelectionLength]"));
                    selectionLength = int.Parse(Utilities.GetStringBetweenTwoSubstrings(propertyValueAsString, "[SelectionLength]", null));
                    return true;
                }

                    newValue = propertyValueAsString.Substring(0, propertyValueAsString.LastIndexOf("[SelectionStart]") - 1);
                    selectionStart = int.Parse(Utilities.GetStringBetweenTwoSubstrings(propertyValueAsString, "[SelectionStart]", null));
                    
                    return true;
            }
            catch (Exception e)
            {
                Trace.WriteLine(" SplitPropertyValueString in PropertyProvider throw exception " + e.Message);
                return false;
            }
        }

        /// <summary>
        /// A null start or length is replaced by the control's current value, so either one can be
        /// changed alone. The pair is then turned into a Select call string and run remotely.
        /// </summary>
        public static void SetSelection(IntPtr windowHandle, string selectionStartAsString, string SelectionLengthAsString)
        {
            if (selectionStartAsString == null) selectionStartAsString = IpcConnectionHelper.GetRemoteObject(windowHandle).GetPropertyFast(windowHandle, "SelectionStart");
            if (SelectionLengthAsString == null) SelectionLengthAsString = IpcConnectionHelper.GetRemoteObject(windowHandle).GetPropertyFast(windowHandle, "SelectionLength");
            string s = CodedUIUtils.GetMethodStringForHandleViaReflection("Select", new object[] { selectionStartAsString, SelectionLengthAsString }, false);
            IpcConnectionHelper.GetRemoteObject(windowHandle).RunMethod(windowHandle, s, true);
            return;
        }
    }
}
