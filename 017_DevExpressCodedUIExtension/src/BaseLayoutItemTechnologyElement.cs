/*
 * Represents a part of a layout control, such as an item, a group or a tabbed group, that has no
 * window of its own. The part is identified by a LayoutControlElementInfo, and its queries go over
 * IPC to XtraLayoutMethods using WindowHandle. An element can be built from an existing info,
 * whose parent infos are wrapped recursively into parent elements, or from a search name and class
 * name, in which case the info holds only the name and type. GetChildren either creates a named
 * sub-item from the search class name or, for a plain layout item, returns the element of the
 * control it hosts. Rectangles come back relative to the layout control and are turned into screen
 * bounds.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension;
using System.Threading;
using System.Drawing;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class BaseLayoutItemTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// The owning layout control, which is also passed to the base constructor. It is exposed
		/// through LayoutControl and reused when sub-items are created.
		/// </summary>
		protected LayoutControlTechnologyElement layoutControlInternal;
		public LayoutControlElementInfo ElementInfo;
		public BaseLayoutItemTechnologyElement(LayoutControlTechnologyElement layoutControl, LayoutControlElementInfo elementInfo)
			: base(layoutControl) {
			layoutControlInternal = layoutControl;
			ElementInfo = elementInfo;
			// Builds the parent chain eagerly: each parent info becomes its own element, which in
			// turn wraps its own parent, so a deep hierarchy creates one element per level. A
			// parent that is not a LayoutControlElementInfo leaves parentInternal unset here.
			if(elementInfo.Parent is LayoutControlElementInfo) {
				parentInternal = new BaseLayoutItemTechnologyElement(layoutControl, (LayoutControlElementInfo)elementInfo.Parent);
			}
		}
		/// <summary>
		/// Used for property searches, where only Name and ElementType are known. The class name
		/// from the search is stored as given, so ClassName returns it instead of converting
		/// ElementType.
		/// </summary>
		public BaseLayoutItemTechnologyElement(LayoutControlTechnologyElement layoutControl, string name, string className, LayoutControlElements elementType)
			: base(layoutControl) {
			layoutControlInternal = layoutControl;
			LayoutControlElementInfo elementInfo = new LayoutControlElementInfo();
			elementInfo.Name = name;
			elementInfo.ElementType = elementType;
			this.classNameInternal = className;
			ElementInfo = elementInfo;
		}
		/// <summary>
		/// Creates a sub-item under an existing item and links ElementInfo.Parent to the parent's
		/// info, so the info sent over IPC carries the parent chain.
		/// </summary>
		public BaseLayoutItemTechnologyElement(BaseLayoutItemTechnologyElement parentItem, string name, string className, LayoutControlElements elementType)
			: this(parentItem.LayoutControl, name, className, elementType) {
			parentInternal = parentItem;
			ElementInfo.Parent = parentItem.ElementInfo;
		}
		public LayoutControlTechnologyElement LayoutControl { get { return layoutControlInternal; } }
		protected override string GetName() {
			return ElementInfo.Name;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		/// <summary>
		/// If no class name has been stored yet, the getter falls back to the string form of
		/// ElementType and caches it. The search constructors set the name up front.
		/// </summary>
		public override string ClassName {
			get {
				if(classNameInternal == null)
					classNameInternal = CodedUIUtils.ConvertToString(ElementInfo.ElementType);
				return classNameInternal;
			}
		}
		public override string ControlTypeName {
			get { return ClassName; }
		}
		public override UITechnologyElement Parent {
			get {
				// Calls SetParentAndHierarchyLevel, guarded by wasParentAsked, before returning
				// parentInternal, which a constructor may already have set.
				if(!wasParentAsked)
					SetParentAndHierarchyLevel();
				return parentInternal;
			}
		}
		public override string ElementRectangleAsString {
			get {
				var rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraLayoutMethods.GetLayoutControlElementRectangle(WindowHandle, ElementInfo);
				// On a null rectangle the getter calls MakeVisible, waits 20 ms and queries once
				// more. If the result is still null, null is returned.
				if(rect == null) {
					MakeVisible();
					Thread.Sleep(20);
					rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraLayoutMethods.GetLayoutControlElementRectangle(WindowHandle, ElementInfo);
				}
				return rect;
			}
		}
		/// <summary>
		/// Example: layout control bounds with left 100 and top 200, plus an item rectangle at (10,
		/// 30) sized 50x20, give left 110, top 230, width 50 and height 20. With a null string, the
		/// layout control's own bounds are returned unchanged.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			this.LayoutControl.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null)
				return;
			Rectangle elementRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left = left + elementRectangle.Left;
			top = top + elementRectangle.Top;
			width = elementRectangle.Width;
			height = elementRectangle.Height;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// When the class name converts to a LayoutControlElements value other than Unknown,
			// the requested sub-item is created without checking that it exists. MakeVisible is
			// called on it when Visible reports false.
			LayoutControlElements collectionItemType = CodedUIUtils.ConvertFromString<LayoutControlElements>(searchProperties.ClassName.Value);
			if(collectionItemType != LayoutControlElements.Unknown) {
				var element = new BaseLayoutItemTechnologyElement(this, searchProperties.Name.Value, searchProperties.ClassName.Value, collectionItemType);
				if(!element.Visible) element.MakeVisible();
				return new UITechnologyElement[] { element };
			}
			// A layout item that hosts a control returns that control's element as its only child.
			// A zero handle falls through to the base search.
			if(ElementInfo.ElementType == LayoutControlElements.LayoutControlItem) {
				var controlHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraLayoutMethods.GetLayoutControlItemControlHandle(WindowHandle, ElementInfo);
				if(controlHandle != IntPtr.Zero)
					return new UITechnologyElement[] { UIElementFactory.GetUIElement(controlHandle) };
			}
			return base.GetChildren(searchProperties);
		}
		public override bool Visible {
			get {
				return (bool)GetProperty(LayoutControlElementsProperties.Visible);
			}
		}
		public bool Expanded {
			get {
				return (bool)GetProperty(LayoutControlElementsProperties.Expanded);
			}
		}
		public bool Selected {
			get {
				return (bool)GetProperty(LayoutControlElementsProperties.Selected);
			}
		}
		public override string Text {
			get {
				return GetProperty(LayoutControlElementsProperties.Text) as string;
			}
		}
		/// <summary>
		/// Fetches one property of this item remotely and passes the result through
		/// CodedUIUtils.GetValue. Visible, Expanded and Selected cast the result to bool, so a
		/// non-bool result throws there.
		/// </summary>
		protected object GetProperty(LayoutControlElementsProperties property) {
			return CodedUIUtils.GetValue(IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraLayoutMethods.GetLayoutControlElementProperty(WindowHandle, ElementInfo, property));
		}
		public void MakeVisible() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraLayoutMethods.MakeVisible(WindowHandle, ElementInfo);
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				// Expanded applies only to LayoutGroup and TabbedGroup, and Selected only to
				// TabbedGroupItem. Other element types throw NotSupportedException instead of
				// returning a default.
				case "Expanded":
					if(ElementInfo.ElementType == LayoutControlElements.LayoutGroup ||
						ElementInfo.ElementType == LayoutControlElements.TabbedGroup)
						return Expanded;
					throw new NotSupportedException();
				case "Selected": if(ElementInfo.ElementType == LayoutControlElements.TabbedGroupItem) return Selected; throw new NotSupportedException();
				case "Text": return this.Text;
				default: return base.GetPropertyValue(propertyName);
			}
		}
	}
}
