/*
 * Models a DevExpress ribbon as a tree of Coded UI test controls: ribbon, page categories, pages,
 * page groups and items, where an item may also sit under another item. Constructors that take the
 * ribbon and a parent pass the parent up as the search container and add class-name and name
 * search properties, so each part is found by name inside its parent. Parents given at
 * construction are kept in fields. When absent, the Group, OwnerItem, Page and Category getters
 * look up the parent control on demand. The child arrays are rebuilt on each read from the remote
 * technology element and fall back to empty arrays.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXRibbonButtonItem : DXRibbonItemBase {
        public DXRibbonButtonItem()
            : this(null) {
        }
        public DXRibbonButtonItem(UITestControl container)
            : base(container) {
        }
        public DXRibbonButtonItem(DXRibbon ribbon, DXRibbonPageGroup group, String name)
            : base(ribbon, group, name) {
            // Narrows the search to button items; the name condition was already added by the
            // DXRibbonItemBase constructor, and both must match.
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonBaseButtonItem");
        }
        public DXRibbonButtonItem(DXRibbon ribbon, DXRibbonItem ownerItem, String name)
            : base(ribbon, ownerItem, name) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonBaseButtonItem");
        }

        public override bool Checked {
            get { return base.Checked; }
            set { base.Checked = value; }
        }
        /// <summary>
        /// Triggers a click by assigning to the inherited PerformClick setter, as
        /// DXMenuBaseButtonItem does.
        /// </summary>
        public void PerformItemClick() {
            PerformClick = "PerformClick";
        }

        public void PerformItemDblClick() {
            PerformDblClick = "PerformDblClick";
        }

        #region DXRibbonButtonItem Specific Property Names
        public new class PropertyNames : DXRibbonItemBase.PropertyNames {
            public const string Checked = "Checked";
        }
        #endregion
    }
    /// <summary>
    /// Shared base for ribbon items; it remembers the page group and, for nested items, the owner
    /// item.
    /// </summary>
    public abstract class DXRibbonItemBase : DXRibbonElement {
        /// <summary>
        /// Set by the group-based constructor or filled by Group on first read; stays null for
        /// controls built from a plain container until then.
        /// </summary>
        private DXRibbonPageGroup groupInternal;
        private DXRibbonItem ownerItemInternal;
        public DXRibbonItemBase()
            : this(null) {
        }
        public DXRibbonItemBase(UITestControl container)
            : base(container) {
        }

        /// <summary>
        /// The group is both the search container and the stored Group value, and the item is
        /// matched by name inside it.
        /// </summary>
        public DXRibbonItemBase(DXRibbon ribbon, DXRibbonPageGroup group, String name)
            : base(ribbon, group) {
            this.groupInternal = group;
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, name);
        }
        /// <summary>
        /// Searches inside the owner item's group rather than inside the owner item itself, then
        /// records the owner. ownerItem must not be null, because its Group is read before this
        /// body runs, and that read may itself look up the owner's parent.
        /// </summary>
        public DXRibbonItemBase(DXRibbon ribbon, DXRibbonItem ownerItem, String name)
            : this(ribbon, ownerItem.Group, name) {
            this.ownerItemInternal = ownerItem;
        }

        /// <summary>
        /// Returns the stored group or asks for the parent control. When the parent is not a page
        /// group the cast gives null, nothing is stored, and the lookup repeats on every read.
        /// </summary>
        public DXRibbonPageGroup Group {
            get {
                if((UITestControl)groupInternal == null)
                    groupInternal = GetParentDXTestControl() as DXRibbonPageGroup;
                return groupInternal;
            }
        }
        /// <summary>
        /// Same on-demand lookup for the owner item. For an item that sits directly in a group, the
        /// parent is a group, so the cast yields null and the lookup repeats on every read.
        /// </summary>
        public DXRibbonItem OwnerItem {
            get {
                if((UITestControl)ownerItemInternal == null)
                    ownerItemInternal = GetParentDXTestControl() as DXRibbonItem;
                return ownerItemInternal;
            }
        }
        #region DXRibbonItemBase Specific Property Names
        public new class PropertyNames : DXRibbonElement.PropertyNames {
        }
        #endregion
    }
    public class DXRibbonEditItem : DXRibbonItemBase {
        public DXRibbonEditItem()
            : this(null) {
        }
        public DXRibbonEditItem(UITestControl container)
            : base(container) {
        }
        public DXRibbonEditItem(DXRibbon ribbon, DXRibbonPageGroup group, String name)
            : base(ribbon, group, name) {
            // Edit items are matched by the "RibbonEditItem" class name in addition to the name
            // added by the base constructor.
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonEditItem");
        }
        public DXRibbonEditItem(DXRibbon ribbon, DXRibbonItem ownerItem, String name)
            : base(ribbon, ownerItem, name) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonEditItem");
        }

        public override object Value {
            get { return base.Value; }
            set { base.Value = value; }
        }
        public DXTestControl ActiveEditor {
            get {
                // Only a ribbon edit item element carries an active editor; any other element, or
                // none, gives null.
                RibbonEditItemTechnologyElement editElement = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as RibbonEditItemTechnologyElement;
                if(editElement != null)
                    return DXTestControl.FromDXTechnologyElement<DXTestControl>(editElement.ActiveEditor);
                return null;
            }
        }

        #region DXRibbonEditItem Specific Property Names
        public new class PropertyNames : DXRibbonItemBase.PropertyNames {
            public const string Value = "Value";
        }
        #endregion
    }
    public class DXRibbonItem : DXRibbonItemBase {
        public DXRibbonItem()
            : this(null) {
        }
        public DXRibbonItem(UITestControl container)
            : base(container) {
        }
        public DXRibbonItem(DXRibbon ribbon, DXRibbonPageGroup group, String name)
            : base(ribbon, group, name) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonItem");
        }
        public DXRibbonItem(DXRibbon ribbon, DXRibbonItem ownerItem, String name)
            : base(ribbon, ownerItem, name) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonItem");
        }
        /// <summary>
        /// Sub-items of this ribbon item, wrapped with this item as parent; a control whose element
        /// is not a ribbon item gives an empty array.
        /// </summary>
        public DXRibbonItemBase[] Items {
            get {
                RibbonItemTechnologyElement searchByIndex = TechnologyElement as RibbonItemTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonItemBase>(searchByIndex.Items, this);
                return new DXRibbonItemBase[0];
            }
        }
        #region DXRibbonItem Specific Property Names
        public new class PropertyNames : DXRibbonItemBase.PropertyNames {
        }
        #endregion
    }
    public class DXRibbonPageGroup : DXRibbonElement {
        DXRibbonPage pageInternal;
        public DXRibbonPageGroup()
            : this(null) {
        }
        public DXRibbonPageGroup(UITestControl container)
            : base(container) {
        }
        /// <summary>
        /// The page serves as both search container and stored Page; the group is matched by class
        /// name and name.
        /// </summary>
        public DXRibbonPageGroup(DXRibbon ribbon, DXRibbonPage page, String name)
            : base(ribbon, page) {
            this.pageInternal = page;
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonPageGroup");
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, name);
        }
        public DXRibbonPage Page {
            get {
                // Like Group on items, a null result is not stored, so a failed lookup repeats on
                // each read.
                if((UITestControl)pageInternal == null)
                    pageInternal = GetParentDXTestControl() as DXRibbonPage;
                return pageInternal;
            }
        }

        public DXRibbonItemBase[] Items {
            get {
                // Items of the group, wrapped with the group as parent; a non-group element gives
                // an empty array.
                RibbonPageGroupTechnologyElement searchByIndex = TechnologyElement as RibbonPageGroupTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonItemBase>(searchByIndex.Items, this);
                return new DXRibbonItemBase[0];
            }
        }
        #region DXRibbonPageGroup Specific Property Names
        public new class PropertyNames : DXRibbonElement.PropertyNames {
        }
        #endregion
    }
    public class DXRibbonPage : DXRibbonElement {
        /// <summary>
        /// May legitimately stay null, because a page can sit directly under the ribbon.
        /// </summary>
        DXRibbonPageCategory categoryInternal;
        /// <summary>
        /// Records that the parent lookup has already run, so a page without a category does not
        /// repeat it each time Category is read.
        /// </summary>
        bool wasPageCategoryAsked = false;
        public DXRibbonPage()
            : this(null) {
        }
        public DXRibbonPage(UITestControl container)
            : base(container) {
        }
        public DXRibbonPage(DXRibbon ribbon, DXRibbonPageCategory category, String name)
            : base(ribbon, category) {
            this.categoryInternal = category;
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonPage");
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, name);
        }
        /// <summary>
        /// For a page outside any category: the ribbon itself is the search container and no
        /// category is stored, so Category falls back to the parent lookup.
        /// </summary>
        public DXRibbonPage(DXRibbon ribbon, String name)
            : base(ribbon, ribbon) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonPage");
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, name);
        }
        public DXRibbonPageCategory Category {
            get {
                // Unlike Group and Page, a null result is kept too: the flag is set after the
                // first lookup whatever it returns, and a category passed to the constructor skips
                // the lookup entirely.
                if((UITestControl)categoryInternal == null && !wasPageCategoryAsked) {
                    this.categoryInternal = GetParentDXTestControl() as DXRibbonPageCategory;
                    wasPageCategoryAsked = true;
                }
                return categoryInternal;
            }
        }
        /// <summary>
        /// Groups of the page, wrapped with the page as parent; a control whose element is not a
        /// ribbon page gives an empty array.
        /// </summary>
        public DXRibbonPageGroup[] Groups {
            get {
                RibbonPageTechnologyElement searchByIndex = TechnologyElement as RibbonPageTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonPageGroup>(searchByIndex.Groups, this);
                return new DXRibbonPageGroup[0];
            }
        }

        public override bool Selected {
            get { return base.Selected; }
        }

        #region DXRibbonPage Specific Property Names
        public new class PropertyNames : DXRibbonElement.PropertyNames {
            public const string Selected = "Selected";
        }
        #endregion
    }
    public class DXRibbonPageCategory : DXRibbonElement {
        public DXRibbonPageCategory()
            : this(null) {
        }
        public DXRibbonPageCategory(UITestControl container)
            : base(container) {
        }
        /// <summary>
        /// Categories sit directly under the ribbon, which is passed as both the ribbon and the
        /// search container.
        /// </summary>
        public DXRibbonPageCategory(DXRibbon ribbon, String name)
            : base(ribbon, ribbon) {
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, "RibbonPageCategory");
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, name);
        }

        /// <summary>
        /// Pages of the category, wrapped with the category as parent, or an empty array when the
        /// element is not a ribbon page category.
        /// </summary>
        public DXRibbonPage[] Pages {
            get {
                RibbonPageCategoryTechnologyElement searchByIndex = TechnologyElement as RibbonPageCategoryTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonPage>(searchByIndex.Pages, this);
                return new DXRibbonPage[0];
            }
        }
        #region DXRibbonPageCategory Specific Property Names
        public new class PropertyNames : DXRibbonElement.PropertyNames {
        }
        #endregion
    }
    /// <summary>
    /// Common base that carries the owning ribbon for every ribbon part.
    /// </summary>
    public abstract class DXRibbonElement : DXTestControl {
        /// <summary>
        /// Filled only by the constructor that takes a ribbon; null otherwise.
        /// </summary>
        protected DXRibbon ribbonInternal;

        public DXRibbonElement()
            : this(null) {
        }
        public DXRibbonElement(UITestControl container)
            : base(container) {
        }
        public DXRibbonElement(DXRibbon ribbon, DXTestControl container)
            : base(container) {
            this.ribbonInternal = ribbon;
        }
        /// <summary>
        /// Returns the stored ribbon when one was given. Otherwise it wraps the ribbon reported by
        /// the remote element on each read without storing it. It returns null when the element is
        /// not a ribbon element.
        /// </summary>
        public DXRibbon Ribbon {
            get {
                if((UITestControl)ribbonInternal == null) {
                    RibbonElementBaseTechnologyElement element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as RibbonElementBaseTechnologyElement;
                    if(element != null)
                        return DXTestControl.FromDXTechnologyElement<DXRibbon>(element.Ribbon);
                }
                return ribbonInternal;
            }
        }
        public override string Text {
            get { return base.Text; }
        }
        #region DXRibbonElement Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
        }
        #endregion
    }

    public class DXRibbon : DXTestControl {
        public DXRibbon()
            : this(null) {
        }
        public DXRibbon(UITestControl container)
            : base(container) {
        }

        public DXRibbon(UITestControl container, string name, string className, int hierarchyLevel)
            : base(container, name, className, hierarchyLevel) {
        }
        /// <summary>
        /// Pages read from the ribbon's element and wrapped with the ribbon as parent; a control
        /// whose element is not a ribbon control gives an empty array.
        /// </summary>
        public DXRibbonPage[] Pages {
            get {
                RibbonControlTechnologyElement searchByIndex = TechnologyElement as RibbonControlTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonPage>(searchByIndex.Pages, this);
                return new DXRibbonPage[0];
            }
        }

        /// <summary>
        /// Built like Pages, but from the element's page categories.
        /// </summary>
        public DXRibbonPageCategory[] PageCategories {
            get {
                RibbonControlTechnologyElement searchByIndex = TechnologyElement as RibbonControlTechnologyElement;
                if(searchByIndex != null)
                    return DXTestControl.FromDXTechnologyElementsArray<DXRibbonPageCategory>(searchByIndex.PageCategories, this);
                return new DXRibbonPageCategory[0];
            }
        }
        #region DXRibbon Specific Property Names
        public new class PropertyNames : DXTestControl.PropertyNames {
        }
        #endregion
    }
}
