/*
 * Models the parts of a ribbon as Coded UI technology elements. Each carries a
 * RibbonElementSearchInfo that describes where it sits, such as page group, owner item, gallery,
 * gallery group or toolbar. Rectangles, captions, enabled state and child lists are resolved by
 * sending that info to the tested process over IPC. RibbonElementBaseTechnologyElement stamps the
 * subclass's element type through the virtual SetElementType during construction, and it computes
 * the parent lazily on first access. Child searches create elements directly from the requested
 * class name and name, adding fields to the parent's search info. Rectangles return relative to
 * the ribbon and are shifted by the ribbon's screen bounds.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using System.Drawing;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class FormCaptionButtonTechnologyElement : RibbonElementBaseTechnologyElement {
        public FormCaptionButtonTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) : base(ribbon, elementInfo) { }
        /// <summary>
        /// Starts from a fresh search info, so only the caption button kind and the element type
        /// are set on it.
        /// </summary>
        public FormCaptionButtonTechnologyElement(RibbonControlTechnologyElement ribbon, string kind)
            : base(ribbon, new RibbonElementSearchInfo()) {
            elementInfoInternal.FormCaptionButtonKind = kind;
        }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.FormCaptionButton; 
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }
        public override string ClassName { get { return "WindowTitleButton"; } }
        protected override string GetName() {
            // The name is the kind string, so caption buttons are told apart by kind rather than
            // by caption.
            return ElementInfo.FormCaptionButtonKind;
        }
    }
    [ComVisible(true)]
    public class RibbonPageHeaderTechnologyElement : RibbonElementBaseTechnologyElement {
        public RibbonPageHeaderTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) { }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.PageHeaderToolbar;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.RibbonBar; } }
        public override string ClassName { get { return "PageHeaderToolbar"; } }
        protected override string GetName() {
            return ClassName;
        }
        /// <summary>
        /// Only the three item class names produce a child, and any other class returns an empty
        /// array. Each child gets a new search info holding only the item name. With no page group
        /// or owner item set, the item's parent resolution falls through to a page header element.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            var childrenList = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == "RibbonItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                childrenList.Add(new RibbonItemTechnologyElement(this.Ribbon, elementInfoItem));
            } else if(searchProperties.ClassName.Value == "RibbonEditItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                childrenList.Add(new RibbonEditItemTechnologyElement(this.Ribbon, elementInfoItem));
            } else if(searchProperties.ClassName.Value == "RibbonBaseButtonItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                childrenList.Add(new RibbonBaseButtonItemTechnologyElement(this.Ribbon, elementInfoItem));
            }
            return childrenList.ToArray();
        }
    }
    [ComVisible(true)]
    public class RibbonQuickAccessToolbarTechnologyElement : RibbonElementBaseTechnologyElement {
        public RibbonQuickAccessToolbarTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) { }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.QuickAccessToolbar; 
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.RibbonBar; } }
        public override string ClassName { get { return "RibbonQuickAccessToolbar"; } }
        protected override string GetName() {
            return ClassName;
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            var childrenList = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == "RibbonItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                // RibbonItemTechnologyElement.SetParentAndHierarchyLevel checks InToolbar to make
                // a quick access toolbar element the parent of the item.
                elementInfoItem.InToolbar = true;
                childrenList.Add(new RibbonItemTechnologyElement(this.Ribbon, elementInfoItem));
            } else if(searchProperties.ClassName.Value == "RibbonEditItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                elementInfoItem.InToolbar = true;
                childrenList.Add(new RibbonEditItemTechnologyElement(this.Ribbon, elementInfoItem));
            } else if(searchProperties.ClassName.Value == "RibbonBaseButtonItem") {
                var elementInfoItem = new RibbonElementSearchInfo();
                elementInfoItem.Item = searchProperties.Name.Value;
                elementInfoItem.InToolbar = true;
                childrenList.Add(new RibbonBaseButtonItemTechnologyElement(this.Ribbon, elementInfoItem));
            }
            return childrenList.ToArray();
        }
    }
    [ComVisible(true)]
    public class RibbonGalleryItemTechnologyElement : RibbonGalleryGroupTechnologyElement {
        /// <summary>
        /// Parent gallery group. The first constructor builds it from the same search info, and the
        /// second receives it directly.
        /// </summary>
        protected RibbonGalleryGroupTechnologyElement groupInternal;
        public RibbonGalleryItemTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
            this.groupInternal = new RibbonGalleryGroupTechnologyElement(ribbon, elementInfo);
        }
        public RibbonGalleryItemTechnologyElement(RibbonGalleryGroupTechnologyElement group, string name)
            : base(group.Gallery, group.Name) {
            this.groupInternal = group;
            this.elementInfoInternal.GalleryItem = name;
        }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.GalleryItem; 
        }
        public RibbonGalleryGroupTechnologyElement GalleryGroup { get { return groupInternal; } }
        protected override void SetParentAndHierarchyLevel() {
            this.parentInternal = this.GalleryGroup;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.GalleryItem; } }
        public override string ClassName { get { return "RibbonGalleryItem"; } }
        protected override string GetName() {
            // The name is the gallery item name, not the caption.
            return ElementInfo.GalleryItem;
        }
        /// <summary>
        /// A null rectangle triggers one remote MakeRibbonGalleryItemVisible call and a second
        /// query. If that is still null, null is returned, and
        /// GetBoundingRectangleFromRelativeRectangleAsString then reports the whole ribbon's
        /// bounds.
        /// </summary>
        public override string ElementRectangleAsString {
            get {
                var elementRectangleAsString = base.ElementRectangleAsString;
                if(elementRectangleAsString == null) {
                    IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.MakeRibbonGalleryItemVisible(WindowHandle, ElementInfo);
                    elementRectangleAsString = base.ElementRectangleAsString;
                }
                return elementRectangleAsString;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // Gallery items inherit the gallery's selected-items property through the group class
            // and reject it here; other properties go to the base.
            if(propertyName == "SelectedItemsAsString")
                throw new NotSupportedException();
            return base.GetPropertyValue(propertyName);
        }
    }
    [ComVisible(true)]
    public class RibbonGalleryGroupTechnologyElement : RibbonGalleryTechnologyElement {
        /// <summary>
        /// Parent gallery. The first constructor builds it from the same search info, and the
        /// second receives it directly.
        /// </summary>
        protected RibbonGalleryTechnologyElement galleryInternal;
        public RibbonGalleryGroupTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
            this.galleryInternal = new RibbonGalleryTechnologyElement(ribbon, elementInfo);
        }
        public RibbonGalleryGroupTechnologyElement(RibbonGalleryTechnologyElement gallery, string name)
            : base(gallery.Ribbon, gallery.ElementInfo) {
            this.galleryInternal = gallery;
            this.elementInfoInternal.GalleryGroup = name;
        }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.GalleryGroup;
        }
        public RibbonGalleryTechnologyElement Gallery { get { return galleryInternal; } }
        protected override void SetParentAndHierarchyLevel() {
            this.parentInternal = this.Gallery;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.GalleryItemGroup; } }
        public override string ClassName { get { return "RibbonGalleryGroup"; } }
        protected override string GetName() {
            return ElementInfo.GalleryGroup;
        }
        /// <summary>
        /// Only RibbonGalleryItem searches produce a child; any other class yields an empty array.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            var childrenList = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == "RibbonGalleryItem")
                childrenList.Add(new RibbonGalleryItemTechnologyElement(this, searchProperties.Name.Value));
            return childrenList.ToArray();
        }
    }
    [ComVisible(true)]
    public class RibbonGalleryTechnologyElement : RibbonItemTechnologyElement {
        public RibbonGalleryTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) { }
        /// <summary>
        /// Passes to the item constructor that links the parent as owner item or page group and
        /// stores the name as Item.
        /// </summary>
        public RibbonGalleryTechnologyElement(RibbonElementBaseTechnologyElement parent, string name)
            : base(parent, name) { }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.Gallery;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.RibbonGallery; } }
        public override string ClassName { get { return "RibbonGallery"; } }
        /// <summary>
        /// Joins the names of the selected items that the remote side returns, using semicolons.
        /// For example, items A and B give "A;B;", which is trimmed to "A;B". An empty selection
        /// gives an empty string.
        /// </summary>
        public string SelectedItemsAsString {
            get {
                var elementsInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonGallerySelectedItems(WindowHandle, ElementInfo);
                string result = string.Empty;
                foreach(RibbonElementSearchInfo elementInfo in elementsInfo) {
                    result += elementInfo.GalleryItem + ";";
                }
                if(result.Length > 1)
                    result = result.TrimEnd(';');
                return result;
            }
        }
        /// <summary>
        /// Recognises a group by name and the three scroll and drop-down buttons by class name
        /// alone; the button's name is not used.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            var childrenList = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == "RibbonGalleryGroup")
                childrenList.Add(new RibbonGalleryGroupTechnologyElement(this, searchProperties.Name.Value));
            else if(searchProperties.ClassName.Value == "RibbonGalleryUpButton")
                childrenList.Add(new RibbonGalleryButtonTechnologyElement(this, RibbonElements.GalleryButtonUp));
            else if(searchProperties.ClassName.Value == "RibbonGalleryDownButton")
                childrenList.Add(new RibbonGalleryButtonTechnologyElement(this, RibbonElements.GalleryButtonDown));
            else if(searchProperties.ClassName.Value == "RibbonGalleryDropDownButton")
                childrenList.Add(new RibbonGalleryButtonTechnologyElement(this, RibbonElements.GalleryButtonDropDown));
            return childrenList.ToArray();
        }
        public override object GetPropertyValue(string propertyName) {
            // Intercepts this property name here because the base lookup does not know it; every
            // other name goes to the base.
            if(propertyName == "SelectedItemsAsString")
                return SelectedItemsAsString;
            return base.GetPropertyValue(propertyName);
        }
    }
    [ComVisible(true)]
    public class RibbonGroupCaptionButtonTechnologyElement : RibbonPageGroupTechnologyElement {
        /// <summary>
        /// Page group that owns the caption button and serves as its fixed parent.
        /// </summary>
        protected RibbonPageGroupTechnologyElement pageGroupInternal;
        public RibbonGroupCaptionButtonTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
            this.pageGroupInternal = new RibbonPageGroupTechnologyElement(ribbon, elementInfo);
        }
        public RibbonGroupCaptionButtonTechnologyElement(RibbonPageGroupTechnologyElement pageGroup)
            : base(pageGroup.Ribbon, pageGroup.ElementInfo) {
            this.pageGroupInternal = pageGroup;
        }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.GroupCaption;
        }
        public RibbonPageGroupTechnologyElement PageGroup { get { return pageGroupInternal; } }
        protected override void SetParentAndHierarchyLevel() {
            this.parentInternal = PageGroup;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Button; } }
        public override string ClassName { get { return "RibbonGroupCaptionButton"; } }
        /// <summary>
        /// The name is the page group name, so a caption button is identified by its group.
        /// </summary>
        protected override string GetName() {
            return ElementInfo.PageGroup;
        }
    }
    [ComVisible(true)]
    public class RibbonElementBaseTechnologyElement : NotControlBasedTechnologyElement {
        /// <summary>
        /// Search info shared by every remote call the element makes. SetElementType writes the
        /// element type into it during construction.
        /// </summary>
        protected RibbonElementSearchInfo elementInfoInternal;
        protected RibbonControlTechnologyElement ribbonInternal;
        /// <summary>
        /// SetElementType is called virtually here, so subclass overrides run before their own
        /// constructor bodies and can rely only on elementInfoInternal, which is assigned just
        /// before the call.
        /// </summary>
        public RibbonElementBaseTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon) {
            this.ribbonInternal = ribbon;
            this.elementInfoInternal = elementInfo;
            SetElementType();
        }
        public RibbonElementSearchInfo ElementInfo { get { return elementInfoInternal; } }
        protected override string GetName() { return nameInternal; }
        protected override string GetFriendlyName() { return Name; }
        /// <summary>
        /// The parent is computed on first access by the virtual SetParentAndHierarchyLevel, which
        /// must set wasParentAsked; otherwise it is recomputed on every read.
        /// </summary>
        public override UITechnologyElement Parent {
            get {
                if(!this.wasParentAsked)
                    this.SetParentAndHierarchyLevel();
                return this.parentInternal;
            }
        }
        /// <summary>
        /// Base version leaves the type exactly as the caller supplied it.
        /// </summary>
        protected virtual void SetElementType() { }
        public RibbonControlTechnologyElement Ribbon { get { return ribbonInternal; } }
        /// <summary>
        /// Returns the rectangle as the remote side formats it, relative to the ribbon;
        /// GetBoundingRectangleFromRelativeRectangleAsString converts it to screen bounds.
        /// </summary>
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementRectangle(WindowHandle, ElementInfo);
            }
        }
        public override string Text {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, ElementInfo, XtraBarsPropertyNames.Caption).ValueAsString;
            }
        }
        /// <summary>
        /// Text is served only when HasText is true, which the base never is, so a subclass must
        /// opt in; otherwise the base lookup answers.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "Text" && HasText)
                return Text;
            return base.GetPropertyValue(propertyName);
        }
        protected virtual bool HasText { get { return false; } }
        /// <summary>
        /// Starts from the ribbon's screen bounds, and a null string returns them unchanged. For
        /// example, ribbon bounds (100, 50, 800, 150) and a relative rectangle with Left 10, Top
        /// 20, Width 30 and Height 40 give left 110, top 70, width 30 and height 40.
        /// </summary>
        public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
            this.Ribbon.GetBoundingRectangle(out left, out top, out width, out height);
            if(elementRectangleAsString == null)
                return;
            Rectangle rect = elementRectangleAsString.ConvertFromString<Rectangle>();
            left = left + rect.Left;
            top = top + rect.Top;
            width = rect.Width;
            height = rect.Height;
        }
    }
    [ComVisible(true)]
    public class RibbonItemTechnologyElement : RibbonPageGroupTechnologyElement {
        /// <summary>
        /// Set only when the search info names a page group or the element was created under one.
        /// </summary>
        protected RibbonPageGroupTechnologyElement pageGroupInternal;
        /// <summary>
        /// Set only for items nested under another item. It takes priority over the page group when
        /// the parent is resolved.
        /// </summary>
        protected RibbonItemTechnologyElement ownerItemInternal;
        public RibbonItemTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
            // Builds the owning page group from the same search info when a group name is present,
            // so the item's parent can be that group.
            if(elementInfo.PageGroup != null)
                this.pageGroupInternal = new RibbonPageGroupTechnologyElement(ribbon, elementInfo);
            // Builds the owner item from search info whose Item is replaced by OwnerItem and whose
            // OwnerItem is cleared, so the owner's constructor does not recurse. For example, Item
            // B with OwnerItem A gives an owner element with Item A and no owner.
            if(elementInfo.OwnerItem != null) {
                RibbonElementSearchInfo elementInfoOwner = elementInfo;
                elementInfoOwner.Item = elementInfo.OwnerItem;
                elementInfoOwner.OwnerItem = null;
                this.ownerItemInternal = new RibbonItemTechnologyElement(ribbon, elementInfoOwner);
            }
        }
        public RibbonItemTechnologyElement(RibbonElementBaseTechnologyElement parent, string name)
            : base(parent.Ribbon, parent.ElementInfo) {
            // The item check must come first because RibbonItemTechnologyElement derives from
            // RibbonPageGroupTechnologyElement, so a parent item would otherwise be treated as a
            // page group.
            if(parent is RibbonItemTechnologyElement) {
                ownerItemInternal = parent as RibbonItemTechnologyElement;
                // Records the parent item's name so remote lookups locate this item inside it.
                this.elementInfoInternal.OwnerItem = parent.Name;
            } else if(parent is RibbonPageGroupTechnologyElement) {
                this.pageGroupInternal = parent as RibbonPageGroupTechnologyElement;
            }
            this.elementInfoInternal.Item = name;
        }
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.PageHeaderItem;
        }
        public RibbonPageGroupTechnologyElement PageGroup { get { return pageGroupInternal; } }
        public RibbonItemTechnologyElement OwnerItem { get { return ownerItemInternal; } }
        /// <summary>
        /// Parent priority is owner item, then page group, then quick access toolbar, then caption
        /// bar, then page header. The last three parents are new elements built from this element's
        /// search info.
        /// </summary>
        protected override void SetParentAndHierarchyLevel() {
            if(this.OwnerItem != null)
                this.parentInternal = this.OwnerItem;
            else if(this.PageGroup != null)
                this.parentInternal = this.PageGroup;
            else if(this.elementInfoInternal.InToolbar)
                this.parentInternal = new RibbonQuickAccessToolbarTechnologyElement(this.Ribbon, this.ElementInfo);
            else if(this.elementInfoInternal.InCaptionBar)
                this.parentInternal = new RibbonCaptionBarTechnologyElement(this.Ribbon, this.ElementInfo);
            else
                this.parentInternal = new RibbonPageHeaderTechnologyElement(this.Ribbon, this.ElementInfo);
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.RibbonItem; } }
        public override string ClassName { get { return "RibbonItem"; } }
        protected override string GetName() {
            return ElementInfo.Item;
        }
        /// <summary>
        /// Uses the remote caption when it is non-empty and falls back to the item name.
        /// </summary>
        protected override string GetFriendlyName() {
            string text = Text;
            if(!String.IsNullOrEmpty(text))
                return text;
            return Name;
        }
        /// <summary>
        /// A null remote value means the property is unavailable, and the base Enabled answers;
        /// otherwise the value is parsed as a bool.
        /// </summary>
        public override bool Enabled {
            get {
                var enabledStruct = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, ElementInfo, XtraBarsPropertyNames.Enabled);
                if(enabledStruct.ValueAsString != null)
                    return enabledStruct.GetValue<bool>();
                return base.Enabled;
            }
        }
        /// <summary>
        /// Creates one child from the requested class and name, and the child's constructor links
        /// it to this item as its owner. RibbonItemDrop ignores the name, and unknown classes
        /// return an empty array.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            var childrenList = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == "RibbonItem") {
                childrenList.Add(new RibbonItemTechnologyElement(this, searchProperties.Name.Value));
            } else if(searchProperties.ClassName.Value == "RibbonEditItem") {
                childrenList.Add(new RibbonEditItemTechnologyElement(this, searchProperties.Name.Value));
            } else if(searchProperties.ClassName.Value == "RibbonBaseButtonItem") {
                childrenList.Add(new RibbonBaseButtonItemTechnologyElement(this, searchProperties.Name.Value));
            } else if(searchProperties.ClassName.Value == "RibbonGallery") {
                childrenList.Add(new RibbonGalleryTechnologyElement(this, searchProperties.Name.Value));
            } else if(searchProperties.ClassName.Value == "RibbonItemDrop") {
                childrenList.Add(new RibbonItemDropTechnologyElement(this));
            }
            return childrenList.ToArray();
        }
        /// <summary>
        /// When the first comparison fails, the item's current name is fetched remotely. If that
        /// name differs from the stored one, it is written into thisSearchProperties and the
        /// comparison is repeated, so the caller's search properties keep the remote name after the
        /// method returns.
        /// </summary>
        public override bool CompareQueryId(SearchProperties thisSearchProperties, SearchProperties otherSearchProperties) {
            bool equal = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
            if(!equal) {
                var remoteProperty = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementName(WindowHandle, ElementInfo);
                if(remoteProperty != null && remoteProperty != thisSearchProperties.Name.Value) {
                    thisSearchProperties.Name.Value = remoteProperty;
                    equal = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
                }
            }
            return equal;
        }
        /// <summary>
        /// Asks the remote side for the item's children and wraps each one by element type: edit
        /// items and button items get their own classes, and everything else becomes a plain item.
        /// A null reply gives an empty array.
        /// </summary>
        public RibbonItemTechnologyElement[] Items {
            get {
                var elementsInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, ElementInfo);
                List<RibbonItemTechnologyElement> result = new List<RibbonItemTechnologyElement>();
                if(elementsInfo != null) {
                    foreach(RibbonElementSearchInfo elementInfo in elementsInfo) {
                        if(elementInfo.ElementType == RibbonElements.EditItem) {
                            result.Add(new RibbonEditItemTechnologyElement(this, elementInfo.Item));
                        } else if(elementInfo.ElementType == RibbonElements.BarButtonItem) {
                            result.Add(new RibbonBaseButtonItemTechnologyElement(this, elementInfo.Item));
                        } else {
                            result.Add(new RibbonItemTechnologyElement(this, elementInfo.Item));
                        }
                    }
                }
                return result.ToArray();
            }
        }
    }
}
