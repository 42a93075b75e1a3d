/*
 * Handles property writes for bar link containers. DockInfoAsString is parsed from tagged text
 * into separate dock fields and sent to SetBarDockInfo. CloseActiveEditor calls the remote
 * CloseLinkEditors for the control's window. The dock parser is shared with the floating bar form
 * provider, and other property names are ignored.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class CustomLinksControlPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "DockInfoAsString":
                    string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
                    SetDockInfoAsString(uiTestControl, valueAsString);
                    break;
                case "CloseActiveEditor":
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).BarsMethods.CloseLinkEditors(uiTestControl.WindowHandle);
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Null input, or text without the [DockStyle] tag, is ignored. The text is split on
        /// bracketed tags. A string like [DockStyle]X[Row]0[Column]1[Offset]20 takes the docked
        /// branch, while one carrying [FloatLocation] instead of the row tags takes the floating
        /// branch.
        /// </summary>
        public static void SetDockInfoAsString(UITestControl uiTestControl, string valueAsString) {
            if(valueAsString != null && valueAsString.Contains("[DockStyle]")) {
                string dockingStyleAsString = null;
                string rowString = null;
                string columnString = null;
                string offsetString = null;
                string standaloneBarDockControlName = null;
                string floatLocationString = null;
                // Row, Column and Offset must all be present for the docked branch, which is
                // tested before [FloatLocation]. The standalone dock control name is optional;
                // when present, its tag closes the offset text.
                if(valueAsString.Contains("[Row]") && valueAsString.Contains("[Column]") && valueAsString.Contains("[Offset]")) {
                    dockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[Row]");
                    rowString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Row]", "[Column]");
                    columnString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Column]", "[Offset]");
                    if(valueAsString.Contains("[StandaloneBarDockControlName]")) {
                        offsetString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Offset]", "[StandaloneBarDockControlName]");
                        standaloneBarDockControlName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[StandaloneBarDockControlName]", null);
                    }
                    else {
                        offsetString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Offset]", null);
                    }
                }
                else if(valueAsString.Contains("[FloatLocation]")) {
                    dockingStyleAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[DockStyle]", "[FloatLocation]");
                    floatLocationString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[FloatLocation]", null);
                }
                // Fields the chosen branch does not set stay null before conversion. A floating
                // layout passes null row, column and offset strings. Text with [DockStyle] but
                // neither tag set still reaches the remote call with every field null.
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).BarsMethods.SetBarDockInfo(uiTestControl.WindowHandle, dockingStyleAsString, CodedUIUtils.ConvertFromString<int>(rowString), CodedUIUtils.ConvertFromString<int>(columnString), CodedUIUtils.ConvertFromString<int>(offsetString), floatLocationString, standaloneBarDockControlName);
            }
        }
    }
}
