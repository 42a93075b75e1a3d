/*
 * Represents one group of a navigation bar, found under the bar by its caption, the NavBarGroup
 * class name and the level "1". A group built from a bar and a caption keeps the caption as its
 * Name search condition, so Text returns it without touching the UI. A group wrapped around an
 * existing control instead reads the live Text property. Links lazily builds and caches a
 * collection of link wrappers from the captions the remote object reports for this group's window
 * and caption. Button creates a new group-button wrapper on every read.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXNavBarGroup : DXTestControl {
        protected DXNavBar navBarInternal;
        /// <summary>
        /// Cached by Links; call its Update after the group's links change.
        /// </summary>
        LinksReadonlyCollection linksInternal;
        public DXNavBarGroup() : this((UITestControl)null) { }
        public DXNavBarGroup(UITestControl testControl) : base(testControl) { }
        public DXNavBarGroup(DXNavBar navBar, string caption) : base((UITestControl)navBar) {
            navBarInternal = navBar as DXNavBar;
            // Name, class name and the level "1" together form the search condition the framework
            // uses to find this group under the bar.
            SearchProperties.Add(UITestControl.PropertyNames.Name, caption);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, TestControlsHelper.DXControlTypes.NavBarGroup);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public DXNavBar NavBar {
            get {
                // Only the bar-and-caption constructor fills this field. Otherwise the parent is
                // fetched and cast, which gives null if the parent is not a DXNavBar, and the
                // lookup then repeats on the next call.
                if(navBarInternal == null) {
                    navBarInternal = GetParent() as UITestControl as DXNavBar;
                }
                return navBarInternal;
            }
        }
        public string Text {
            get {
                // The caption given at construction takes priority and needs no search; only
                // wrappers without a Name condition ask the control.
                if(SearchProperties.Contains(UITestControl.PropertyNames.Name))
                    return SearchProperties[UITestControl.PropertyNames.Name];
                return (string)GetProperty(PropertyNames.Text);
            }
        }
        public override bool Expanded {
            get {
                return base.Expanded;
            }
            set {
                base.Expanded = value;
            }
        }
        public virtual DXNavBarGroupButton Button {
            get {
                // Returns a new wrapper on every call, searched under this group by the same
                // caption.
                return new DXNavBarGroupButton(this, this.Text);
            }
        }
        public virtual LinksReadonlyCollection Links {
            get {
                if(linksInternal == null)
                    linksInternal = new LinksReadonlyCollection(this);
                return linksInternal;
            }
        }
        public class LinksReadonlyCollection {
            System.Collections.Generic.List<DXNavBarLink> listInternal;
            DXNavBarGroup group;
            internal LinksReadonlyCollection(DXNavBarGroup group) {
                this.group = group;
                this.Update();
            }
            public DXNavBarLink this[int index] {
                get {
                    return listInternal[index];
                }
            }
            /// <summary>
            /// Exact, case-sensitive caption match: the first hit wins, and the result is null if
            /// nothing matches.
            /// </summary>
            public DXNavBarLink this[string caption] {
                get {
                    foreach(DXNavBarLink navigationPane in listInternal) {
                        if(navigationPane.Text == caption)
                            return navigationPane;
                    }
                    return null;
                }
            }
            public int Length {
                get {
                    return listInternal.Count;
                }
            }
            /// <summary>
            /// Uses the group's own window handle together with its Text, so the group must be
            /// found and its caption known before its links can be listed.
            /// </summary>
            public void Update() {
                IntPtr handle = this.group.WindowHandle;
                string[] captions = IpcConnectionHelper.GetRemoteObject(handle).NavBarMethods.GetLinksCaptions(handle, this.group.Text);
                listInternal = new System.Collections.Generic.List<DXNavBarLink>();
                foreach(string caption in captions) {
                    this.listInternal.Add(new DXNavBarLink(this.group, caption));
                }
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
            public const string Expanded = "Expanded";
        }
    }
}
