/*
 * Sets where a dock panel sits, identified by its Guid. SetPropertyValue sends DockInfoAsString to
 * SetDockInfoAsString when the text has a [DockStyle] tag. Otherwise it uses the MDI client
 * provider's parser, which yields a document layout for the same panel. SetDockInfoAsString fills
 * a DockPanelDockInfo from the tagged text, and SetDockInfo sends it over the IPC connection. The
 * dock panel button and MDI client providers call these two methods as well.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class DockPanelPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, DockPanelTechnologyElement technologyElement, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "DockInfoAsString":
                    string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
                    if(valueAsString != null && valueAsString.Contains("[DockStyle]")) {
                        DockPanelPropertyProvider.SetDockInfoAsString(uiTestControl.WindowHandle, technologyElement.ID, valueAsString);
                    }
                    else {
                        MdiClientDocumentDockInfo mdiDockInfo = MdiClientElementPropertyProvider.GetDockInfoFromString(valueAsString);
                        IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).BarsMethods.SetMdiClientDocumentDockInfo(uiTestControl.WindowHandle, new MdiClientElementInfo() { ElementType = MdiClientElementType.DockPanel, DockPanelId = technologyElement.ID }, mdiDockInfo);
                    }
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// The branches are tried in order (target panel, target panel layout, float location, then
        /// index alone), and the first match wins. Text that matches none still sends a freshly
        /// constructed DockPanelDockInfo with only its defaults. The first two branches also read
        /// [IsTab] after [Index].
        /// </summary>
        public static void SetDockInfoAsString(IntPtr windowHandle, Guid dockPanelId, string valueAsString) {
            DockPanelDockInfo DockInfo = new DockPanelDockInfo();
            if(valueAsString.Contains("[TargetPanel]") && valueAsString.Contains("[Index]")) {
                DockInfo.DockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[TargetPanel]");
                string targetPanel = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[TargetPanel]", "[Index]");
                // A target such as 2AncestorOfPanelA names a panel by walking up from a child: 2
                // goes to TargetPanelLastChildHierarchyLevel and PanelA to
                // TargetPanelLastChildName. If the prefix is not an integer, no child name is set,
                // and the whole text becomes TargetPanelName below.
                if(targetPanel.Contains("AncestorOf")) {
                    if(Int32.TryParse(targetPanel.Substring(0, targetPanel.IndexOf("AncestorOf")), out DockInfo.TargetPanelLastChildHierarchyLevel)) {
                        DockInfo.TargetPanelLastChildName = targetPanel.Substring(targetPanel.IndexOf("AncestorOf") + "AncestorOf".Length);
                    }
                }
                // Runs when no ancestor form was parsed, so the raw target text becomes the panel
                // name.
                if(DockInfo.TargetPanelLastChildName == null) {
                    DockInfo.TargetPanelName = targetPanel;
                }
                string indexString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Index]", "[IsTab]");
                string isTabString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[IsTab]", null);
                DockInfo.Index = CodedUIUtils.ConvertFromString<int>(indexString);
                DockInfo.IsTab = CodedUIUtils.ConvertFromString<bool>(isTabString);
            }
            else if(valueAsString.Contains("[TargetPanelLayout]") && valueAsString.Contains("[Index]")) {
                DockInfo.DockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[TargetPanelLayout]");
                DockInfo.TargetPanelLayoutAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[TargetPanelLayout]", "[Index]");
                string indexString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Index]", "[IsTab]");
                string isTabString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[IsTab]", null);
                DockInfo.Index = CodedUIUtils.ConvertFromString<int>(indexString);
                DockInfo.IsTab = CodedUIUtils.ConvertFromString<bool>(isTabString);
            }
            else if(valueAsString.Contains("[FloatLocation]")) {
                DockInfo.DockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[FloatLocation]");
                string floatLocationString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[FloatLocation]", null);
                // CodedUIUtils converts the float location text to a System.Drawing.Point.
                DockInfo.FloatLocation = CodedUIUtils.ConvertFromString<System.Drawing.Point>(floatLocationString);
            }
            else if(valueAsString.Contains("[Index]")) {
                DockInfo.DockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[Index]");
                string indexString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Index]", null);
                DockInfo.Index = CodedUIUtils.ConvertFromString<int>(indexString);
            }
            SetDockInfo(windowHandle, dockPanelId, DockInfo);
        }
        public static void SetDockInfo(IntPtr windowHandle, Guid dockPanelId, DockPanelDockInfo dockInfo) {
            IpcConnectionHelper.GetRemoteObject(windowHandle).BarsMethods.SetDockPanelDockInfo(windowHandle, dockPanelId, dockInfo);
        }
    }
}
