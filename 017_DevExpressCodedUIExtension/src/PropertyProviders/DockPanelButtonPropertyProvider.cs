/*
 * Moves the dock panel behind a tab button, identified by its TabButtonPanelId. Dock text with a
 * [DockStyle] tag reuses the dock panel provider's parser. Other text is read as a document layout
 * and sent with an element info that marks the target as a dock panel. Setting Index keeps the
 * panel in its current parent and changes only its index there.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class DockPanelButtonPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, DockPanelButtonTechnologyElement technologyElement, string propertyName, object propertyValue) {
            switch (propertyName) {
                case "DockInfoAsString":
                    string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
                    if(valueAsString != null && valueAsString.Contains("[DockStyle]")) {
                        DockPanelPropertyProvider.SetDockInfoAsString(uiTestControl.WindowHandle, technologyElement.ElementInfo.TabButtonPanelId, valueAsString);
                    }
                    else {
                        MdiClientDocumentDockInfo mdiDockInfo = MdiClientElementPropertyProvider.GetDockInfoFromString(valueAsString);
                        MdiClientElementInfo elementInfo = new MdiClientElementInfo() { ElementType = MdiClientElementType.DockPanel, DockPanelId = technologyElement.ElementInfo.TabButtonPanelId };
                        IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).BarsMethods.SetMdiClientDocumentDockInfo(uiTestControl.WindowHandle, elementInfo, mdiDockInfo);
                    }
                    break;
                case "Index":
                    DockPanelDockInfo dockInfo = new DockPanelDockInfo();
                    dockInfo.KeepCurrentParent = true;
                    // The value is unboxed directly, so Index must be passed as a boxed int; any
                    // other type throws InvalidCastException.
                    dockInfo.Index = (int)propertyValue;
                    DockPanelPropertyProvider.SetDockInfo(uiTestControl.WindowHandle, technologyElement.ElementInfo.TabButtonPanelId, dockInfo);
                    break;
            }
        }
    }
}
