/*
 * Represents one link inside a navigation bar group, matched under the group by caption, the
 * NavBarLink class name and the level "1". When a group's link collection builds it, it caches
 * that group and the group's bar. When it wraps an existing control, it finds them from its
 * parents on first use. Text prefers the caption given at construction and reads the live
 * control's Text only when no Name condition was set.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXNavBarLink : DXTestControl {
        protected DXNavBar navBarInternal;
        protected DXNavBarGroup groupInternal;
        public DXNavBarLink() : this((UITestControl)null) { }
        public DXNavBarLink(UITestControl testControl) : base(testControl) { }
        public DXNavBarLink(DXNavBarGroup group, string caption) : base((UITestControl)group) {
            // group.NavBar may itself walk up the group's parents if the group was not built from
            // a bar.
            navBarInternal = group.NavBar as DXNavBar;
            groupInternal = group as DXNavBarGroup;
            SearchProperties.Add(UITestControl.PropertyNames.Name, caption);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, TestControlsHelper.DXControlTypes.NavBarLink);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public DXNavBar NavBar {
            get {
                if(navBarInternal == null) {
                    // Looks at the parent and then the grandparent only; if neither is a DXNavBar
                    // the result is null and the walk repeats on the next call.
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
                    // Gives null when the parent is not a DXNavBarGroup, and the lookup is then
                    // retried on the next call.
                    groupInternal = (UITestControl)GetParent() as DXNavBarGroup;
                }
                return groupInternal;
            }
        }
        public string Text {
            get {
                if(SearchProperties.Contains(UITestControl.PropertyNames.Name))
                    return SearchProperties[UITestControl.PropertyNames.Name];
                return (string)GetProperty(PropertyNames.Text);
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
        }
    }
}
