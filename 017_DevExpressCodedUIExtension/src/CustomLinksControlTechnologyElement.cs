/*
 * Represents a bar or menu whose item links live in the tested process and maps each link to a
 * typed child element. Both hit testing and type-based searches go through GetChildElement, which
 * picks an element class from the link's BarElementTypes value. A search with any other class name
 * is treated as a request for an in-place editor. That editor is found or shown remotely, and its
 * window handle is remembered together with the searched link name in a static table.
 * GetActiveEditorName and CompareChildQueryId then use the bar's active editor to tie an editor
 * window back to its link.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CustomLinksControlTechnologyElement : DXTechnologyElement {
        /// <summary>
        /// Lazily created table mapping an editor window handle to the link name last used to find
        /// it. It is static, so it is shared by every bar element; GetChildren only adds or
        /// overwrites entries and never removes them.
        /// </summary>
        static Dictionary<IntPtr, String> editorsNames = null;
        static Dictionary<IntPtr, String> SavedBarsEditorsNames {
            get {
                if(editorsNames == null) {
                    editorsNames = new Dictionary<IntPtr, String>();
                }
                return editorsNames;
            }
        }

        public CustomLinksControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            this.GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            BarElementTypes type;
            // The remote call returns the link name at the point and reports its type through the
            // out parameter. If no child element results, the bar itself is returned.
            string name = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkNameFromPoint(WindowHandle, pointX, pointY, out type);
            Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement child = this.GetChildElement(name, type);
            if(child != null) {
                return child;
            }
            return this;
        }
        public DXTechnologyElement GetChildElement(string childName, BarElementTypes childType) {
            // The outer border is returned whatever the name is, so it works even when no link is
            // under the point.
            if(childType == BarElementTypes.CustomOuterBorder) {
                return new BarDragBorderTechnologyElement(this);
            }
            if(childName != null) {
                // Each link type gets its own element class; for Gallery, the open-arrow part is
                // returned wrapped around a plain link. Any type not listed here, including
                // Unknown, yields null.
                switch(childType) {
                    case BarElementTypes.EditItem:
                        return new BarEditItemLinkTechnologyElement(this, childName);
                    case BarElementTypes.SimpleButton:
                        return new BarBaseButtonItemLinkTechnologyElement(this, childName);
                    case BarElementTypes.CheckItem:
                        return new BarCheckItemLinkTechnologyElement(this, childName);
                    case BarElementTypes.Default:
                        return new BarItemLinkTechnologyElement(this, childName);
                    case BarElementTypes.Gallery:
                        return new BarItemOpenArrowTechnologyElement(new BarItemLinkTechnologyElement(this, childName));
                }
            }
            return null;
        }
        public string GetActiveEditorName(DXTechnologyElement possibleActiveEditor) {
            // A name is returned only when the candidate's window is the bar's current active
            // editor. A name saved by GetChildren for that handle wins; otherwise it is read from
            // the remote ThisActiveLink property. For any other window the result is null.
            IntPtr activeEditorHwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBarActiveEditorHandle(WindowHandle);
            if(activeEditorHwnd == possibleActiveEditor.WindowHandle) {
                if(SavedBarsEditorsNames.ContainsKey(activeEditorHwnd)) {
                    return SavedBarsEditorsNames[activeEditorHwnd];
                }
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetNameOfLinkFromProperty(WindowHandle, "ThisActiveLink"); ;
            }
            return null;
        }
        public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            BarElementTypes type = BarElementTypes.Unknown;
            // The menu and bar variants of each item class map to the same link type. A class name
            // that matches none of them stays Unknown, which sends the search to the editor branch
            // below.
            if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuItem || searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.BarItem) type = BarElementTypes.Default;
            else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuEditItem || searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.BarEditItem)
                type = BarElementTypes.EditItem;
            else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuCheckItem || searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.BarCheckItem)
                type = BarElementTypes.CheckItem;
            else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuBaseButtonItem || searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.BarBaseButtonItem)
                type = BarElementTypes.SimpleButton;
            else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.DragBorder)
                type = BarElementTypes.CustomOuterBorder;
            if(type != BarElementTypes.Unknown) {
                // The searched name is used as the link name. A null child adds nothing, and the
                // base search runs instead.
                DXTechnologyElement child = this.GetChildElement(searchProperties.Name.Value, type);
                if(child != null) {
                    elements.Add(child);
                }
            }
            else {
                //search a certain editor
                IntPtr linkEditorHwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, searchProperties.Name.Value);
                // A zero handle means there is no editor window yet; the same request is made once
                // more after waiting for the application.
                if(linkEditorHwnd == IntPtr.Zero) {
                    //try again after application is up
                    Utilities.WaitForApplication(20);
                    linkEditorHwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, searchProperties.Name.Value);
                }
                if(linkEditorHwnd != IntPtr.Zero) {
                    // Records which link name led to this editor window so GetActiveEditorName can
                    // return it later. A repeat search that yields the same handle replaces the
                    // old name.
                    if(SavedBarsEditorsNames.ContainsKey(linkEditorHwnd)) {
                        SavedBarsEditorsNames[linkEditorHwnd] = searchProperties.Name.Value;
                    }
                    else {
                        SavedBarsEditorsNames.Add(linkEditorHwnd, searchProperties.Name.Value);
                    }
                    elements.Add(UIElementFactory.GetUIElement(linkEditorHwnd));
                }
            }
            // The generic base search runs only when neither branch produced an element.
            if(elements.Count > 0) {
                return elements.ToArray();
            }
            return base.GetChildren(searchProperties);
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.MenuBar;
            }
        }
        protected override string GetName() {
            string name = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Bar.BarName");
            if(string.IsNullOrEmpty(name)) {
                base.nameInternal = base.GetName();
            }
            return name;
        }
        protected override string GetFriendlyName() {
            return this.Name;
        }
        public void CloseActiveEditor() {
            IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.CloseLinkEditors(WindowHandle);
        }
        // used to treat case that ListBoxControlInplaceEditor is different than supposed
        public override bool CompareChildQueryId(DXTechnologyElement child, SearchProperties childSearchProperties, SearchProperties otherSearchProperties) {
            bool result = child.CompareQueryId(childSearchProperties, otherSearchProperties);
            // The retry happens only when the plain comparison failed, the child has its own
            // window, and that window is the bar's active editor.
            if(!result && child.WindowHandle != this.WindowHandle &&
                child.WindowHandle == IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBarActiveEditorHandle(WindowHandle)) {
                // Both recorded names are mapped to current link names. If either mapping is null,
                // or both names are already current, the first result stands. Otherwise both
                // search property objects are rewritten in place and compared again.
                string newChildName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkNameFromOldName(WindowHandle, childSearchProperties.Name.Value);
                string newName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkNameFromOldName(WindowHandle, otherSearchProperties.Name.Value);
                if(newName != null && newChildName != null) {
                    if(newName != otherSearchProperties.Name.Value || newChildName != childSearchProperties.Name.Value) {
                        otherSearchProperties.Name.Value = newName;
                        childSearchProperties.Name.Value = newChildName;
                        return child.CompareQueryId(childSearchProperties, otherSearchProperties);
                    }
                }
            }
            return result;
        }
        public Dictionary<string, BarElementTypes> LinksInfo {
            get {
                // Each access fetches a fresh map from link name to type from the tested process;
                // nothing is cached.
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBarLinksInfo(WindowHandle);
            }
        }
        public int ItemCount {
            get {
                // A null map counts as zero items.
                Dictionary<string, BarElementTypes> info = this.LinksInfo;
                if(info != null) {
                    return info.Count;
                }
                return 0;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "ItemCount") {
                return this.ItemCount;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
