/*
 * Applies property values to a time editor. It mirrors the date editor provider, except that
 * DateTime is written to the remote Time property. ValueAsString goes through the shared date-time
 * setter with optional selection. Other properties fall through to TextEditPropertyProvider.
 */
using System;
using DevExpress.CodedUIExtension;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class TimeEditPropertyProvider
    {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue)
        {
            if (propertyName == "ValueAsString")
            {
                string newValue;
                int selectionStart, selectionLength;
                // A value that cannot be parsed leaves the editor unchanged.
                if (TextEditPropertyProvider.SplitSelectionString(propertyValue, out newValue, out selectionStart, out selectionLength))
                {
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetDateTimeEditValue(uiTestControl.WindowHandle, newValue);
                    // Without an explicit start, the caret is placed after the remote Text. For
                    // "12:30" that is position 5, with length 0.
                    if (selectionStart == -1)
                        selectionStart = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetPropertyFast(uiTestControl.WindowHandle, "Text").Length;
                    TextEditPropertyProvider.SetSelection(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(selectionStart), CodedUIUtils.ConvertToString(selectionLength));
                }
            }
            else if (propertyName == "DateTime")
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "Time", CodedUIUtils.ConvertToString(propertyValue));
            else
                TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
        }
    }
}
