/*
 * Represents the header button of a navigation bar group, found under the group by caption, the
 * NavBarGroupButton class name and the level "1". The group and the bar are cached when a group
 * passes itself to the constructor; otherwise they are worked out from the control tree on first
 * use.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXNavBarGroupButton : DXTestControl {
        protected DXNavBar navBarInternal;
        protected DXNavBarGroup groupInternal;
        public DXNavBarGroupButton() : this((UITestControl)null) { }
        public DXNavBarGroupButton(UITestControl testControl) : base(testControl) { }
        public DXNavBarGroupButton(DXNavBarGroup group, string caption) : base((UITestControl)group) {
            navBarInternal = group.NavBar as DXNavBar;
            groupInternal = group as DXNavBarGroup;
            SearchProperties.Add(UITestControl.PropertyNames.Name, caption);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, TestControlsHelper.DXControlTypes.NavBarGroupButton);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public DXNavBar NavBar {
            get {
                if(navBarInternal == null) {
                    // Checks the direct parent and then the grandparent for a DXNavBar. If neither
                    // is one, the field stays null, null is returned and the walk is retried on
                    // the next call.
                    UITestControl p = GetParent() as UITestControl;
                    if(p is DXNavBar) {
                        navBarInternal = p as DXNavBar;
                        return navBarInternal;
                    }
                    if(p != null) {
                        p = p.GetParent() as UITestControl;
                        if(p is DXNavBar) {
                            navBarInternal = p as DXNavBar;
                            return navBarInternal;
                        }
                    }
                }
                return navBarInternal;
            }
        }
        public DXNavBarGroup Group {
            get {
                if(groupInternal == null) {
                    // Gives null when the parent is not a DXNavBarGroup, and the next call asks
                    // again.
                    groupInternal = (UITestControl)GetParent() as DXNavBarGroup;
                }
                return groupInternal;
            }
        }
        public string Caption {
            get {
                // Reads the Name search condition directly, so it reflects the caption passed at
                // construction rather than the live control.
                return SearchProperties[UITestControl.PropertyNames.Name];
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
        }
    }
}
