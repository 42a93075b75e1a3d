/*
 * Moves documents in a document manager area. Only document header elements accept a write, and
 * only for DockInfoAsString. Text with a [DockStyle] tag is treated as a dock panel layout: the
 * panel id is looked up from the header's document name, and the dock panel provider applies it.
 * Other text goes through GetDockInfoFromString, which the dock panel and dock panel button
 * providers also use, into a document layout sent for the header's element info.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;
using System.Linq;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class MdiClientElementPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, MdiClientElementBaseTechnologyElement technologyElement, string propertyName, object propertyValue) {
            if(technologyElement is MdiClientDocumentHeaderTechnologyElement) {
                switch(propertyName) {
                    case "DockInfoAsString":
                        string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
                        SetDockInfoAsString(uiTestControl, technologyElement, valueAsString);
                        break;
                    default:
                        break;
                }
            }
        }
        public static void SetDockInfoAsString(UITestControl uiTestControl, MdiClientElementBaseTechnologyElement technologyElement, string valueAsString) {
            // valueAsString must be non-null here, because Contains is called on it directly.
            if(valueAsString.Contains("[DockStyle]")) {
                Guid panelId = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).BarsMethods.GetDockPanelIdFromTabHeader(uiTestControl.WindowHandle, technologyElement.ElementInfo.DocumentName);
                DockPanelPropertyProvider.SetDockInfoAsString(uiTestControl.WindowHandle, panelId, valueAsString);
            }
            else {
                MdiClientDocumentDockInfo dockInfo = GetDockInfoFromString(valueAsString);
                IpcConnectionHelper.GetRemoteObject(technologyElement.WindowHandle).BarsMethods.SetMdiClientDocumentDockInfo(technologyElement.WindowHandle, technologyElement.ElementInfo, dockInfo);
            }
        }
        public static MdiClientDocumentDockInfo GetDockInfoFromString(string valueAsString) {
            MdiClientDocumentDockInfo DockInfo = new MdiClientDocumentDockInfo();
            // Three layouts are recognised, in order. First, orientation with group and document
            // index: text ending in [GroupIndex]1[DocumentIndex]0 gives group 1 and document 0.
            // Second, a bare [IsFloating] tag. Third, [Index] alone, which sets only
            // DocumentIndex. Text that matches none of these returns a freshly constructed
            // MdiClientDocumentDockInfo.
            if(valueAsString.Contains("[Orientation]") && valueAsString.Contains("[GroupIndex]") && valueAsString.Contains("[DocumentIndex]")) {
                string orientationString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Orientation]", "[GroupIndex]");
                string groupIndexString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[GroupIndex]", "[DocumentIndex]");
                string documentIndexString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DocumentIndex]", null);
                DockInfo.Orientation = CodedUIUtils.ConvertFromString<OrientationKind>(orientationString);
                DockInfo.DocumentGroupIndex = CodedUIUtils.ConvertFromString<int>(groupIndexString);
                DockInfo.DocumentIndex = CodedUIUtils.ConvertFromString<int>(documentIndexString);
            }
            else if(valueAsString.Contains("[IsFloating]")) {
                // Any text after [IsFloating] is not read; the tag alone sets the flag.
                DockInfo.IsFloating = true;
            }
            else if(valueAsString.Contains("[Index]")) {
                DockInfo.DocumentIndex = CodedUIUtils.ConvertFromString<int>(Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Index]", null));
            }
            return DockInfo;
        }
    }
}
