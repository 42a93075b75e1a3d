/*
 * Wraps a DevExpress navigation bar for Coded UI tests and exposes its groups and overflow-panel
 * buttons as read-only collections of child test controls. Each collection is created on the first
 * read of Groups or Buttons. Its constructor calls Update at once, which gets the current captions
 * for the bar's window from the remote object returned by IpcConnectionHelper and builds one
 * wrapper per caption. The wrappers only carry search properties, so the real element is found
 * when a test uses one. The collections are then cached, so a test must call Update after the
 * bar's contents change to see the new captions.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXNavBar : DXTestControl {
        /// <summary>
        /// Created lazily by Groups and kept for the life of this wrapper; it is refreshed only
        /// through its Update method.
        /// </summary>
        GroupsReadonlyCollection groupsInternal;
        ButtonsReadonlyCollection buttonsInternal;
        public DXNavBar() : this((UITestControl)null) { }
        public DXNavBar(UITestControl testControl) : base(testControl) { }
        public DXNavBar(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }
        public virtual GroupsReadonlyCollection Groups {
            get {
                if(groupsInternal == null)
                    groupsInternal = new GroupsReadonlyCollection(this);
                return groupsInternal;
            }
        }
        public virtual ButtonsReadonlyCollection Buttons {
            get {
                if(buttonsInternal == null)
                    buttonsInternal = new ButtonsReadonlyCollection(this);
                return buttonsInternal;
            }
        }
        public override int NavigationPaneMaxVisibleGroups {
            get {
                return base.NavigationPaneMaxVisibleGroups;
            }
            set {
                base.NavigationPaneMaxVisibleGroups = value;
            }
        }
        public override string ActiveChildName {
            get {
                return base.ActiveChildName;
            }
            set {
                base.ActiveChildName = value;
            }
        }
        /// <summary>
        /// Snapshot of group wrappers in the order the remote call returned their captions; an
        /// index outside 0 to Length - 1 throws as List indexing does.
        /// </summary>
        public class GroupsReadonlyCollection {
            System.Collections.Generic.List<DXNavBarGroup> listInternal;
            DXNavBar navBar;
            internal GroupsReadonlyCollection(DXNavBar navBar) {
                this.navBar = navBar;
                this.Update();
            }
            public DXNavBarGroup this[int index] {
                get {
                    return listInternal[index];
                }
            }
            /// <summary>
            /// Linear search that returns the first group whose Text equals caption exactly
            /// (ordinal, case-sensitive), or null when none matches; with duplicate captions the
            /// earlier group wins.
            /// </summary>
            public DXNavBarGroup this[string caption] {
                get {
                    foreach(DXNavBarGroup navigationPane in listInternal) {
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
            /// Reads the bar's WindowHandle, fetches the group captions for that handle and
            /// replaces the list with new DXNavBarGroup wrappers; wrappers from an earlier call are
            /// not reused.
            /// </summary>
            public void Update() {
                IntPtr handle = this.navBar.WindowHandle;
                string[] captions = IpcConnectionHelper.GetRemoteObject(handle).NavBarMethods.GetGroupsCaptions(handle);
                listInternal = new System.Collections.Generic.List<DXNavBarGroup>();
                foreach(string caption in captions) {
                    this.listInternal.Add(new DXNavBarGroup(this.navBar, caption));
                }
            }
        }
        /// <summary>
        /// Works like the group collection but lists overflow panel buttons, has no Length, and its
        /// list always ends with one extra entry for the configure button.
        /// </summary>
        public class ButtonsReadonlyCollection {
            private System.Collections.Generic.List<DXNavBarOverflowPanelButton> listInternal;
            private DXNavBar navBar;
            internal ButtonsReadonlyCollection(DXNavBar navBar) {
                this.navBar = navBar;
                this.Update();
            }
            public DXNavBarOverflowPanelButton this[int index] {
                get {
                    return this.listInternal[index];
                }
            }
            /// <summary>
            /// Matches on the caption of the group that each button resolves through its Group
            /// property, which looks the caption up in the bar's Groups collection.
            /// </summary>
            public DXNavBarOverflowPanelButton this[string caption] {
                get {
                    foreach(DXNavBarOverflowPanelButton button in this.listInternal) {
                        if(button.Group.Text == caption)
                            return button;
                    }
                    return null;
                }
            }
            public void Update() {
                IntPtr handle = this.navBar.WindowHandle;
                string[] captions = IpcConnectionHelper.GetRemoteObject(handle).NavBarMethods.GetGroupCaptionsInOverflowPanel(handle);
                this.listInternal = new System.Collections.Generic.List<DXNavBarOverflowPanelButton>();
                foreach(string caption in captions) {
                    this.listInternal.Add(new DXNavBarOverflowPanelButton(navBar, caption));
                }
                // A null caption makes the button constructor use the name ConfigureButton, so the
                // captions "A" and "B" give three buttons: A, B and ConfigureButton.
                this.listInternal.Add(new DXNavBarOverflowPanelButton(navBar, null));
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// Constant key for assertions on the maximum number of groups visible in the
            /// navigation pane.
            /// </summary>
            public const string NavigationPaneMaxVisibleGroups = "NavigationPaneMaxVisibleGroups";
        }
    }
}
