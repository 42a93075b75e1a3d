/*
 * Defines ribbon buttons that sit one level below another ribbon element: the application button,
 * the gallery up, down and drop-down buttons, and the drop part of an item. Each one records its
 * element type in the search info that later remote calls receive. The gallery buttons and the
 * drop button fix their parent to the element they came from, so the base class never has to work
 * it out. The application button and gallery buttons use their class name as their name.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class RibbonApplicationButtonTechnologyElement : RibbonElementBaseTechnologyElement {
        public RibbonApplicationButtonTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) : base(ribbon, elementInfo) { }
        /// <summary>
        /// Called virtually from the base constructor, before any constructor body in this class
        /// runs.
        /// </summary>
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.ApplicationButton;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }
        public override string ClassName { get { return "RibbonApplicationButton"; } }
        protected override string GetName() { return ClassName; }
    }
    [ComVisible(true)]
    public class RibbonGalleryButtonTechnologyElement : RibbonGalleryTechnologyElement {
        /// <summary>
        /// Parent gallery. The first constructor builds it from the same search info, and the
        /// second receives it directly.
        /// </summary>
        protected RibbonGalleryTechnologyElement galleryInternal;
        public RibbonGalleryButtonTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) : base(ribbon, elementInfo) {
            this.galleryInternal = new RibbonGalleryTechnologyElement(ribbon, elementInfo);
        }
        public RibbonGalleryButtonTechnologyElement(RibbonGalleryTechnologyElement gallery, RibbonElements elementType)
            : base(gallery.Ribbon, gallery.ElementInfo) {
            this.galleryInternal = gallery;
            // The type is set after base construction because the empty SetElementType override
            // below leaves it untouched.
            this.elementInfoInternal.ElementType = elementType;
        }
        /// <summary>
        /// Left empty so the inherited gallery override cannot stamp the Gallery type, which would
        /// erase the button type supplied by the caller.
        /// </summary>
        protected override void SetElementType() { }
        public RibbonGalleryTechnologyElement Gallery { get { return galleryInternal; } }
        /// <summary>
        /// The Parent getter calls this on first access. Setting wasParentAsked stops later calls,
        /// and the level is always 1 relative to the gallery.
        /// </summary>
        protected override void SetParentAndHierarchyLevel() {
            this.parentInternal = this.Gallery;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Button; } }
        public override string ClassName {
            get {
                // Any type outside the three button kinds falls through to its enum name, so a
                // button built with another type reports that name as its class and name.
                switch(ElementInfo.ElementType) {
                    case RibbonElements.GalleryButtonUp:
                        return "RibbonGalleryUpButton";
                    case RibbonElements.GalleryButtonDown:
                        return "RibbonGalleryDownButton";
                    case RibbonElements.GalleryButtonDropDown:
                        return "RibbonGalleryDropDownButton";
                    default:
                        return ElementInfo.ElementType.ToString();
                }
            }
        }
        protected override string GetName() {
            return ClassName;
        }
        public override object GetPropertyValue(string propertyName) {
            // Throws for the selected-items property that the gallery base exposes, because it has
            // no meaning for a button. Every other property goes to the base.
            if(propertyName == "SelectedItemsAsString")
                throw new NotSupportedException();
            return base.GetPropertyValue(propertyName);
        }
    }
    [ComVisible(true)]
    public class RibbonItemDropTechnologyElement : RibbonItemTechnologyElement {
        /// <summary>
        /// Owning item, used only as the fixed parent.
        /// </summary>
        protected RibbonItemTechnologyElement itemInternal;
        public RibbonItemDropTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
            this.itemInternal = new RibbonItemTechnologyElement(ribbon, elementInfo);
        }
        public RibbonItemDropTechnologyElement(RibbonItemTechnologyElement item)
            : base(item.Ribbon, item.ElementInfo) {
            this.itemInternal = item;
        }
        /// <summary>
        /// Runs from the base constructor in both overloads, so the type is ItemDropButton however
        /// the element was built.
        /// </summary>
        protected override void SetElementType() {
            elementInfoInternal.ElementType = RibbonElements.ItemDropButton;
        }
        public RibbonItemTechnologyElement Item { get { return itemInternal; } }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Button; } }
        /// <summary>
        /// No GetName override, so the name is the inherited Item value of the search info and
        /// matches the owning item's name.
        /// </summary>
        public override string ClassName { get { return "RibbonItemDrop"; } }
        protected override void SetParentAndHierarchyLevel() {
            this.parentInternal = Item;
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
    }
}
