/*
 * Applies property values to a date editor over the IPC connection. ValueAsString is split into
 * text and an optional selection, set through the remote date-time helper, and the caret or
 * selection is then applied. DateTime is written to the remote DateTime property as a string.
 * Every other property falls through to TextEditPropertyProvider.
 */
using System;
using DevExpress.CodedUIExtension;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class DateEditPropertyProvider
    {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue)
        {
            if (propertyName == "ValueAsString")
            {
                string newValue;
                int selectionStart, selectionLength;
                // If the value cannot be split, for example because the number after a selection
                // marker does not parse, the call returns false and nothing is set.
                if (TextEditPropertyProvider.SplitSelectionString(propertyValue, out newValue, out selectionStart, out selectionLength))
                {
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetDateTimeEditValue(uiTestControl.WindowHandle, newValue);
                    // A start of -1 means no selection was given, so the caret goes after the last
                    // character. For the text "01/02/2020" that is position 10.
                    if (selectionStart == -1)
                        selectionStart = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetPropertyFast(uiTestControl.WindowHandle, "Text").Length;
                    TextEditPropertyProvider.SetSelection(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(selectionStart), CodedUIUtils.ConvertToString(selectionLength));
                }
            }
            else if (propertyName == "DateTime")
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "DateTime", CodedUIUtils.ConvertToString(propertyValue));
            else
                TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
        }
    }
}
