/*
 * Exposes a data navigator and builds button child elements either from a screen point or from a
 * search name that carries a bracketed index. Both paths create a NavigatorButtonTechnologyElement
 * from this element and a button index.
 */
using System.Collections.Generic;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class NavigatorBaseTechnologyElement : DXTechnologyElement {
        public NavigatorBaseTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Client; }
        }

        public override Microsoft.VisualStudio.TestTools.UITest.Extension.IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // The point is made control-relative before the remote call returns the index of the
            // button under it. A negative value means there is no button at that point.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            int j = IpcConnectionHelper
                .GetRemoteObject(WindowHandle)
                .XtraEditorsMethods
                .GetNavigatorBaseButtonIndex(WindowHandle, pointX, pointY);
            if (j >= 0)
            {
                return new DevExpress.CodedUIExtension.NavigatorButtonTechnologyElement(this, j);
            }
            return this;
        }

        

        public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement> children = new List<Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement>();
            if(searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[") && searchProperties.Name.Value.Contains("]") &&
                searchProperties.ClassName.Value == "NavigatorButton") {

                // A search for class NavigatorButton with a name containing [3] yields button 3. A
                // non-numeric index, or any other search, adds nothing, so the base search runs
                // instead.
                string buttonIndexString = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "[", "]");
                int buttonIndex;
                if(int.TryParse(buttonIndexString, out buttonIndex)) {
                    children.Add(new NavigatorButtonTechnologyElement(this, buttonIndex));
                }
            }
            if(children.Count == 0) {
                return base.GetChildren(searchProperties);
            }
            else
                return children.ToArray();
        }

    }

}
