/*
 * Wraps DevExpress bar menus and their links as Coded UI test controls, so a test can walk a menu,
 * read item state and trigger clicks or editor actions. DXMenu and DXMenuItem build their Items
 * arrays the same way. Each fetches its remote technology element and walks that element's
 * dictionary of link names and types. It asks the element for each child and wraps the child with
 * the current control as parent, keeping only children that come out as DXMenuItem. Button and
 * edit items add checked state, click triggers, values and the open in-place editor on top of
 * DXMenuItem.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXMenuBaseButtonItem : DXMenuItem {
        public DXMenuBaseButtonItem()
            : this(null) {
        }
        public DXMenuBaseButtonItem(UITestControl testControl)
            : base(testControl) {
        }
        public DXMenuBaseButtonItem(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        public override bool Checked {
            get { return base.Checked; }
            set { base.Checked = value; }
        }
        /// <summary>
        /// Triggers a click by assigning to the inherited PerformClick setter; the string is only
        /// the value handed to that setter, and the effect comes from the base class.
        /// </summary>
        public void PerformItemClick() {
            PerformClick = "PerformClick";
        }
        /// <summary>
        /// Same pattern as PerformItemClick, but through the inherited PerformDblClick setter.
        /// </summary>
        public void PerformItemDblClick() {
            PerformDblClick = "PerformDblClick";
        }

        #region DXMenuBaseButtonItem Specific Property Names
        /// <summary>
        /// Declared new so it hides DXMenuItem.PropertyNames while still inheriting its constants,
        /// and adds Checked to them.
        /// </summary>
        public new class PropertyNames : DXMenuItem.PropertyNames {
            public const string Checked = "Checked";
        }
        #endregion
    }

    public class DXMenuEditItem : DXMenuItem {
        public DXMenuEditItem()
            : this(null) {
        }
        public DXMenuEditItem(UITestControl testControl)
            : base(testControl) {
        }
        public DXMenuEditItem(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        public override object Value {
            get { return base.Value; }
            set { base.Value = value; }
        }
        /// <summary>
        /// Returns the editor open in the link, wrapped as a DXTestControl. The element can be a
        /// bar edit link or a ribbon edit item, so both types are tried in turn; any other element,
        /// or none, gives null.
        /// </summary>
        public DXTestControl ActiveEditor {
            get {
                DXTechnologyElement element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as DXTechnologyElement;
                if(element is BarEditItemLinkTechnologyElement)
                    return DXTestControl.FromDXTechnologyElement<DXTestControl>(( element as BarEditItemLinkTechnologyElement ).ActiveEditor);
                if(element is RibbonEditItemTechnologyElement)
                    return DXTestControl.FromDXTechnologyElement<DXTestControl>(( element as RibbonEditItemTechnologyElement ).ActiveEditor);
                return null;
            }
        }
        #region DXMenuEditItem Specific Property Names
        public new class PropertyNames : DXMenuItem.PropertyNames {
            public const string Value = "Value";
        }
        #endregion
    }
    public class DXMenuItem : DXTestControl {
        public DXMenuItem()
            : this(null) {
        }
        public DXMenuItem(UITestControl testControl)
            : base(testControl) {
        }
        public DXMenuItem(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        public string Text {
            get { return base.Text; }
        }
        /// <summary>
        /// Builds a fresh array on each read by walking the link's sub-links. A control whose
        /// element is not a bar item link, or that has no sub-link info, yields an empty array
        /// rather than null.
        /// </summary>
        public DXMenuItem[] Items {
            get {
                List<DXMenuItem> result = new List<DXMenuItem>();
                BarItemLinkTechnologyElement element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as BarItemLinkTechnologyElement;
                if(element != null) {
                    Dictionary<string, BarElementTypes> subLinksInfo = element.SubLinksInfo;
                    if(subLinksInfo != null) {
                        // Each entry pairs a child name with its bar element type, and
                        // GetChildElement needs both to locate the child; the array order follows
                        // the dictionary's enumeration.
                        foreach(KeyValuePair<string, BarElementTypes> item in subLinksInfo) {
                            DXTechnologyElement subElement = element.GetChildElement(item.Key, item.Value);
                            if(subElement != null) {
                                // Children that wrap to some other control type become null
                                // through the as cast and are dropped; the cast to UITestControl
                                // makes the null check resolve against that type.
                                DXMenuItem res = DXTestControl.FromDXTechnologyElement(subElement, this) as DXMenuItem;
                                if((UITestControl)res != null)
                                    result.Add(res);
                            }
                        }
                    }
                }
                return result.ToArray();
            }
        }
        /// <summary>
        /// Unboxes the value read for "SubItemCount" straight to int, so the remote side must
        /// return a boxed int.
        /// </summary>
        public int SubItemCount {
            get { return (int)GetProperty("SubItemCount"); }
        }

        #region DXMenuItem Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
            public const string SubItemCount = "SubItemCount";
        }
        #endregion
    }
    public class DXMenu : DXTestControl {
        public DXMenu()
            : this(null) {
        }
        public DXMenu(UITestControl testControl)
            : base(testControl) {
        }

        public DXMenu(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string CloseActiveEditor {
            // Write-only hook hidden from IntelliSense; the assigned string goes to SetProperty
            // under the CloseActiveEditor name.
            set { SetProperty("CloseActiveEditor", value); }
        }
        /// <summary>
        /// Closes open link editors by calling the bars methods on the remote object found for this
        /// control's window handle, rather than going through SetProperty.
        /// </summary>
        public void CloseEditor() {
            IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.CloseLinkEditors(WindowHandle);
        }
        /// <summary>
        /// Same walk as DXMenuItem.Items, but over the top-level links of the links control; a
        /// missing element or missing link info gives an empty array.
        /// </summary>
        public DXMenuItem[] Items {
            get {
                List<DXMenuItem> result = new List<DXMenuItem>();
                CustomLinksControlTechnologyElement element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as CustomLinksControlTechnologyElement;
                if(element != null) {
                    Dictionary<string, BarElementTypes> linsInfo = element.LinksInfo;
                    if(linsInfo != null) {
                        foreach(KeyValuePair<string, BarElementTypes> item in linsInfo) {
                            DXTechnologyElement subElement = element.GetChildElement(item.Key, item.Value);
                            if(subElement != null) {
                                DXMenuItem res = DXTestControl.FromDXTechnologyElement(subElement, this) as DXMenuItem;
                                if((UITestControl)res != null)
                                    result.Add(res);
                            }
                        }
                    }
                }
                return result.ToArray();
            }
        }
        public int ItemCount
        {
            // Unboxes directly, so the remote "ItemCount" value must come back as an int.
            get { return (int)GetProperty("ItemCount"); }
        }
        #region DXMenu Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public const string CloseActiveEditor = "CloseActiveEditor";
            public const string ItemCount = "ItemCount";
        }
        #endregion
    }
}
