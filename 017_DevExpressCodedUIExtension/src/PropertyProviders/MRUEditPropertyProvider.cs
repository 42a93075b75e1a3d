/*
 * Applies property values to an MRU editor. The item list can be given as a marker-delimited
 * string or as a string array, and both are sent through SetMRUItems. ValueAsString writes the
 * remote Text property with optional selection. Other properties go to
 * ComboBoxEditPropertyProvider.
 */
using System;
using DevExpress.CodedUIExtension;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class MRUEditPropertyProvider
    {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue)
        {
            string propertyValueAsString = null;
            if (propertyValue != null) propertyValueAsString = propertyValue.ToString();
            if (propertyName == "MRUItemsAsString")
            {
                string[] mRUItems;
                // Only a string containing the marker is split, and empty pieces are dropped. For
                // example, "a[MRUItem]b[MRUItem]" becomes {"a","b"}. A null value, or a single
                // item without the marker such as "a", produces an empty array and clears the
                // list.
                if (propertyValueAsString != null && propertyValueAsString.Contains("[MRUItem]"))
                {
                    mRUItems = propertyValueAsString.Split(new String[] { "[MRUItem]" }, StringSplitOptions.RemoveEmptyEntries);
                }
                else
                {
                    mRUItems = new string[0];
                }
                SetMRUItems(uiTestControl, mRUItems);
            }
            else if (propertyName == "MRUItems")
                SetMRUItems(uiTestControl, (string[])propertyValue);
            else if (propertyName == "ValueAsString")
                TextEditPropertyProvider.SetPropertyValueWithSelection(uiTestControl.WindowHandle, propertyValueAsString, "Text", "Text", null);
            else
                ComboBoxEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
        }

        /// <summary>
        /// Sends the whole array to the remote editor in one IPC call.
        /// </summary>
        public static void SetMRUItems(UITestControl uiTestControl, string[] mRUItems)
        {
            IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetMRUEditItems(uiTestControl.WindowHandle, mRUItems);
        }
    }
}
