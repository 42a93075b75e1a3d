/*
 * Models the ribbon as a tree of Coded UI elements: the ribbon control, page categories, pages,
 * page groups and the items inside groups. Each element carries a RibbonElementSearchInfo that
 * names its ancestors (category, page, group) alongside its own name, and SetElementType stamps
 * the element kind into it. The remote side resolves elements from this info for property reads,
 * child lists and hit-tests. Elements arise three ways: GetChildren builds them from a searched
 * class name and name, GetChildFromPoint maps a remote hit-test result to a class, and the Pages,
 * Groups and Items properties wrap child infos returned remotely. SetParentAndHierarchyLevel
 * overrides link each page group to its page and each categorized page to its category.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
	public class RibbonPageGroupTechnologyElement : RibbonPageTechnologyElement {
		/// <summary>
		/// Page that owns this group; it becomes the parent in SetParentAndHierarchyLevel.
		/// </summary>
		protected RibbonPageTechnologyElement pageInternal;
		public RibbonPageGroupTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
			: base(ribbon, elementInfo) {
			// When the group is built from a full search info, as after a hit-test, a page element
			// is created from the same info so the group has a parent. Without a page name, Page
			// stays null.
			if(elementInfo.Page != null) {
				pageInternal = new RibbonPageTechnologyElement(ribbon, elementInfo);
			}
		}
		public RibbonPageGroupTechnologyElement(RibbonPageTechnologyElement page, string name)
			: base(page.Ribbon, page.ElementInfo) {
			pageInternal = page;
			// The group name is written into the search info taken from the page, so that info
			// names both the page and the group.
			elementInfoInternal.PageGroup = name;
		}
		protected override void SetElementType() {
			elementInfoInternal.ElementType = RibbonElements.PageGroup;
		}
		public RibbonPageTechnologyElement Page {
			get { return pageInternal; }
		}
		protected override void SetParentAndHierarchyLevel() {
			// Links the group directly to its page, sets level 1 and sets wasParentAsked,
			// replacing what the inherited page logic would compute.
			parentInternal = Page;
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.RibbonPageGroup; }
		}
		public override string ClassName {
			get { return "RibbonPageGroup"; }
		}
		protected override string GetName() {
			return ElementInfo.PageGroup;
		}
		/// <summary>
		/// Each recognized item class maps to its element type, built from the searched name; the
		/// caption button needs no name. Unlike the ribbon control, an unmatched class yields an
		/// empty array instead of falling back to the base search.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			if (searchProperties.ClassName.Value == "RibbonItem") {
				list.Add(new RibbonItemTechnologyElement(this, searchProperties.Name.Value));
			} else if (searchProperties.ClassName.Value == "RibbonEditItem") {
				list.Add(new RibbonEditItemTechnologyElement(this, searchProperties.Name.Value));
			} else if (searchProperties.ClassName.Value == "RibbonBaseButtonItem") {
				list.Add(new RibbonBaseButtonItemTechnologyElement(this, searchProperties.Name.Value));
			} else if (searchProperties.ClassName.Value == "RibbonGroupCaptionButton") {
				list.Add(new RibbonGroupCaptionButtonTechnologyElement(this));
			}
			else if (searchProperties.ClassName.Value == "RibbonGallery")
			{
				list.Add(new RibbonGalleryTechnologyElement(this, searchProperties.Name.Value));
			}
			return list.ToArray();
		}
		public RibbonItemTechnologyElement[] Items {
			get {
				// Asks the remote side for this group's children. Edit items and base button items
				// get their specialized classes, and every other kind becomes a plain item; a null
				// reply gives an empty array.
				RibbonElementSearchInfo[] children = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, ElementInfo);
				List<RibbonItemTechnologyElement> list = new List<RibbonItemTechnologyElement>();
				if (children != null)
					foreach (RibbonElementSearchInfo info in children) {
						if (info.ElementType == RibbonElements.EditItem) {
							list.Add(new RibbonEditItemTechnologyElement(this, info.Item));
						} else if (info.ElementType == RibbonElements.BaseButtonItem) {
							list.Add(new RibbonBaseButtonItemTechnologyElement(this, info.Item));
						} else {
							list.Add(new RibbonItemTechnologyElement(this, info.Item));
						}
					}
				return list.ToArray();
			}
		}
	}
    [ComVisible(true)]
    public class RibbonPageTechnologyElement : RibbonElementBaseTechnologyElement {
		/// <summary>
		/// Set only when the page belongs to a category; decides the parent in
		/// SetParentAndHierarchyLevel.
		/// </summary>
		protected RibbonPageCategoryTechnologyElement pageCategoryInternal;
		public RibbonPageTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
			: base(ribbon, elementInfo) {
			// A category element is created only for a non-null, non-empty category name;
			// otherwise the page is treated as uncategorized.
			if(elementInfo.PageCategory != null && elementInfo.PageCategory != string.Empty) {
				pageCategoryInternal = new RibbonPageCategoryTechnologyElement(ribbon, elementInfo);
			}
		}
		public RibbonPageTechnologyElement(RibbonPageCategoryTechnologyElement pageCategory, string name)
			: this(pageCategory.Ribbon, pageCategory.ElementInfo) {
			pageCategoryInternal = pageCategory;
			elementInfoInternal.Page = name;
			elementInfoInternal.PageCategory = pageCategory.Name;
		}
		/// <summary>
		/// A fresh info holding only the page name means no category, so the parent comes from the
		/// base logic.
		/// </summary>
		public RibbonPageTechnologyElement(RibbonControlTechnologyElement ribbon, string name)
			: base(ribbon, new RibbonElementSearchInfo()) {
			elementInfoInternal.Page = name;
		}
		protected override void SetElementType() {
			elementInfoInternal.ElementType = RibbonElements.Page;
		}
		public RibbonPageCategoryTechnologyElement PageCategory {
			get { return pageCategoryInternal; }
		}
		protected override void SetParentAndHierarchyLevel() {
			// Uncategorized pages defer to the base logic; categorized ones point at their
			// category with level 1.
			if(PageCategory == null) {
				base.SetParentAndHierarchyLevel();
				return;
			}
			parentInternal = PageCategory;
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.RibbonPage; }
		}
		public override string ClassName {
			get { return "RibbonPage"; }
		}
		protected override string GetName() {
			return ElementInfo.Page;
		}
		protected override bool HasText { get { return true; } }
		public bool Selected {
			get {
				// Read from the remote side on each access and converted from ValueStruct to bool.
				ValueStruct selectedInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, ElementInfo, XtraBarsPropertyNames.Selected);
				return CodedUIUtils.GetValue<bool>(selectedInfo);
			}
		}
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "Selected") {
				return Selected;
			}
			return base.GetPropertyValue(propertyName);
		}
		/// <summary>
		/// Only page groups are searched under a page; other classes yield an empty array.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			if (searchProperties.ClassName.Value == "RibbonPageGroup") {
				list.Add(new RibbonPageGroupTechnologyElement(this, searchProperties.Name.Value));
			}
			return list.ToArray();
		}
		public RibbonPageGroupTechnologyElement[] Groups {
			get {
				// Every child returned for the page is wrapped as a page group by its PageGroup
				// name, with no check of its element type.
				RibbonElementSearchInfo[] children = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, ElementInfo);
				List<RibbonPageGroupTechnologyElement> list = new List<RibbonPageGroupTechnologyElement>();
				if (children != null)
					foreach (RibbonElementSearchInfo info in children) {
						list.Add(new RibbonPageGroupTechnologyElement(this, info.PageGroup));
					}
				return list.ToArray();
			}
		}
	}
    [ComVisible(true)]
    public class RibbonPageCategoryTechnologyElement : RibbonElementBaseTechnologyElement {
		public RibbonPageCategoryTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
			: base(ribbon, elementInfo) {
		}
		/// <summary>
		/// A fresh info holding only the category name.
		/// </summary>
		public RibbonPageCategoryTechnologyElement(RibbonControlTechnologyElement ribbon, string name)
			: base(ribbon, new RibbonElementSearchInfo()) {
			elementInfoInternal.PageCategory = name;
		}
		protected override void SetElementType() {
			elementInfoInternal.ElementType = RibbonElements.PageCategory;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.RibbonPageCategory; }
		}
		public override string ClassName {
			get { return "RibbonPageCategory"; }
		}
		protected override string GetName() {
			return ElementInfo.PageCategory;
		}
		/// <summary>
		/// Only pages are searched under a category; the created page records this category's name
		/// in its info.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			if(searchProperties.ClassName.Value == "RibbonPage") {
				list.Add(new RibbonPageTechnologyElement(this, searchProperties.Name.Value));
			}
			return list.ToArray();
		}
		protected override bool HasText { get { return true; } }
		public RibbonPageTechnologyElement[] Pages {
			get {
				// Each remote child becomes a page built from its Page name under this category.
				RibbonElementSearchInfo[] children = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, ElementInfo);
				List<RibbonPageTechnologyElement> list = new List<RibbonPageTechnologyElement>();
				if (children != null)
					foreach (RibbonElementSearchInfo info in children) {
						list.Add(new RibbonPageTechnologyElement(this, info.Page) );
					}
				return list.ToArray();
			}
		}
	}
    [ComVisible(true)]
    public class RibbonControlTechnologyElement : DXTechnologyElement {
        public RibbonControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Ribbon;
            }
        }        
        /// <summary>
        /// After the screen point is converted to control-relative coordinates, the element type in
        /// the remote hit-test result selects the element class. The gallery down, up and drop-down
        /// buttons share one class, as do the two panel scroll buttons, and any unlisted type
        /// returns the ribbon itself.
        /// </summary>
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            RibbonElementSearchInfo info = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementFromPoint(WindowHandle, pointX, pointY);
            switch (info.ElementType) {
                case RibbonElements.PageCategory:
                    return new RibbonPageCategoryTechnologyElement(this, info);
                case RibbonElements.Page:
                    return new RibbonPageTechnologyElement(this, info);
                case RibbonElements.PageGroup:
                    return new RibbonPageGroupTechnologyElement(this, info);
                case RibbonElements.Item:
                    return new RibbonItemTechnologyElement(this, info);
                case RibbonElements.BaseButtonItem:
                    return new RibbonBaseButtonItemTechnologyElement(this, info);
                case RibbonElements.EditItem:
                    return new RibbonEditItemTechnologyElement(this, info);
                case RibbonElements.ItemDrop:
                    return new RibbonItemDropTechnologyElement(this, info);
                case RibbonElements.GroupCaptionButton:
                    return new RibbonGroupCaptionButtonTechnologyElement(this, info);
                case RibbonElements.GalleryItem:
                    return new RibbonGalleryItemTechnologyElement(this, info);
                case RibbonElements.Gallery:
                    return new RibbonGalleryTechnologyElement(this, info);
                case RibbonElements.GalleryGroup:
                    return new RibbonGalleryGroupTechnologyElement(this, info);
                case RibbonElements.QuickAccessToolbar:
                    return new RibbonQuickAccessToolbarTechnologyElement(this, info);
                case RibbonElements.CaptionBar:
                    return new RibbonCaptionBarTechnologyElement(this, info);
                case RibbonElements.WindowCaptionButton:
                    return new FormCaptionButtonTechnologyElement(this, info);
                case RibbonElements.GalleryDownButton:
                case RibbonElements.GalleryUpButton:
                case RibbonElements.GalleryDropDownButton:
                    return new RibbonGalleryButtonTechnologyElement(this, info);
                case RibbonElements.ApplicationButton:
                    return new RibbonApplicationButtonTechnologyElement(this, info);
                case RibbonElements.PanelRightScrollButton:
                case RibbonElements.PanelLeftScrollButton:
                    return new RibbonPanelScrollButtonTechnologyElement(this, info);
                default:
                    return this;
            }
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			string className = searchProperties.ClassName.Value;
			RibbonElementSearchInfo info = new RibbonElementSearchInfo();
			// Categories, pages and window title buttons are found by name, while the toolbar,
			// caption bar, page header and application button are built from an empty info. The
			// two scroll buttons share one class, so their info must carry the element type to
			// tell left from right.
			switch (className) {
				case "RibbonPageCategory":
					list.Add(new RibbonPageCategoryTechnologyElement(this, searchProperties.Name.Value));
					break;
				case "RibbonPage":
					list.Add(new RibbonPageTechnologyElement(this, searchProperties.Name.Value));
					break;
				case "RibbonQuickAccessToolbar":
					list.Add(new RibbonQuickAccessToolbarTechnologyElement(this, new RibbonElementSearchInfo()));
					break;
				case "RibbonCaptionBar":
					list.Add(new RibbonCaptionBarTechnologyElement(this, new RibbonElementSearchInfo()));
					break;
				case "WindowTitleButton":
					list.Add(new FormCaptionButtonTechnologyElement(this, searchProperties.Name.Value));
					break;
				case "PageHeaderToolbar":
					list.Add(new RibbonPageHeaderTechnologyElement(this, new RibbonElementSearchInfo()));
					break;
				case "RibbonApplicationButton":
					list.Add(new RibbonApplicationButtonTechnologyElement(this, new RibbonElementSearchInfo()));
					break;
				case "RibbonPanelLeftScrollButton":
					info = new RibbonElementSearchInfo();
					info.ElementType = RibbonElements.PanelLeftScrollButton;
					list.Add(new RibbonPanelScrollButtonTechnologyElement(this, info));
					break;
				case "RibbonPanelRightScrollButton":
					info = new RibbonElementSearchInfo();
					info.ElementType = RibbonElements.PanelRightScrollButton;
					list.Add(new RibbonPanelScrollButtonTechnologyElement(this, info));
					break;
			}
			// When no class matched and the application menu is open, the menu's popup control is
			// located through its window handle. It is returned only if its query id matches the
			// search properties, which lets a search that starts at the ribbon reach the
			// application menu.
			if (list.Count == 0) {
				bool isApplicationMenuOpened = CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.IsApplicationMenuOpened"));
				if (isApplicationMenuOpened) {
					// The handle is read through a property path plus numeric property ids; a zero
					// handle adds nothing.
					IntPtr hwnd = new IntPtr(CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ApplicationButtonControl.Handle", (int)XtraBarsPropertyNames.ApplicationMenuControl, (int)PopupControlPropertyNames.Handle)));
					if (hwnd != IntPtr.Zero) {
						DXTechnologyElement appMenuParent = UIElementFactory.GetUIElement(hwnd);
						if (appMenuParent.CompareQueryId(new SearchProperties(appMenuParent.QueryId.Condition as AndCondition), searchProperties)) {
							list.Add(appMenuParent);
						}
					}
				}
			}
			// With still nothing found, the search falls back to the base implementation.
			if (list.Count == 0) {
				return base.GetChildren(searchProperties);
			}
			return list.ToArray();
		}
		public RibbonPageTechnologyElement[] Pages {
			get {
				// Queries the children of the ribbon control itself and keeps only pages. Each
				// page is built from the full info, so its category element is created from its
				// category name.
				RibbonElementSearchInfo[] children = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, new RibbonElementSearchInfo() { ElementType = RibbonElements.Control });
				List<RibbonPageTechnologyElement> list = new List<RibbonPageTechnologyElement>();
				if (children != null)
					foreach (RibbonElementSearchInfo info in children) {
						if (info.ElementType == RibbonElements.Page) {
							list.Add(new RibbonPageTechnologyElement(this, info));
						}
					}
				return list.ToArray();
			}
		}
		public RibbonPageCategoryTechnologyElement[] PageCategories {
			get {
				// Same remote query as Pages, keeping only page categories.
				RibbonElementSearchInfo[] children = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementChildren(WindowHandle, new RibbonElementSearchInfo() { ElementType = RibbonElements.Control });
				List<RibbonPageCategoryTechnologyElement> list = new List<RibbonPageCategoryTechnologyElement>();
				if (children != null)
					foreach (RibbonElementSearchInfo info in children) {
						if (info.ElementType == RibbonElements.PageCategory) {
							list.Add(new RibbonPageCategoryTechnologyElement(this, info));
						}
					}
				return list.ToArray();
			}
		}
	}
}
