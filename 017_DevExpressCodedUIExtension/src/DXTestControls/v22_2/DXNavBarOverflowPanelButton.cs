/*
 * Represents a button in the navigation bar's overflow panel, found directly under the bar by
 * caption, the NavBarOverflowPanelButton class name and the level "1". A null caption selects the
 * panel's configure button by the name ConfigureButton. Group maps a button back to the group with
 * the same caption through the bar's Groups collection.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXNavBarOverflowPanelButton : DXTestControl {
        protected DXNavBar navBarInternal;
        protected DXNavBarGroup groupInternal;
        public DXNavBarOverflowPanelButton() : this((UITestControl)null) { }
        public DXNavBarOverflowPanelButton(UITestControl testControl) : base(testControl) { }
        public DXNavBarOverflowPanelButton(DXNavBar navBar, string caption) : base((UITestControl)navBar) {
            navBarInternal = navBar as DXNavBar;
            // Lets the buttons collection append the configure button by passing null.
            if (caption == null) caption = "ConfigureButton";
            SearchProperties.Add(UITestControl.PropertyNames.Name, caption);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, TestControlsHelper.DXControlTypes.NavBarOverflowPanelButton);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public DXNavBar NavBar {
            get {
                if(navBarInternal == null) {
                    // Gives null if the parent is not a DXNavBar, and the lookup is then repeated
                    // on the next call.
                    navBarInternal = GetParent() as DXNavBar;
                }
                return navBarInternal;
            }
        }
        public string Text {
            get {
                if(SearchProperties.Contains(UITestControl.PropertyNames.Name))
                    return SearchProperties[UITestControl.PropertyNames.Name];
                return (string)GetProperty(PropertyNames.Text);
            }
        }
        public DXNavBarGroup Group {
            get {
                if(groupInternal == null) {
                    // Reading NavBar.Groups builds that collection on first use, which makes a
                    // remote call. When no group has this caption, as for ConfigureButton unless a
                    // group is named that, the result is null and is not cached.
                    string groupCaption = SearchProperties[UITestControl.PropertyNames.Name];
                    groupInternal = NavBar.Groups[groupCaption];
                }
                return groupInternal;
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
