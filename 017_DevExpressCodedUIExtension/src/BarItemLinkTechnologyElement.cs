/*
 * Represents one bar item link, a toolbar or popup menu entry, identified by name inside a bar
 * control window. Every property is read over IPC through BarsMethods. Parent resolution ties a
 * popup link to the link that owns its popup, so menus nest as link to link. Child lookup opens a
 * submenu by moving the mouse over the link, polls for the submenu bar control, and wraps the
 * requested entry in the subclass that matches its type. Subclasses reuse controlTypeNameInternal
 * and IsPopupMenuItem to pick menu or bar control types.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarItemLinkTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Cache for ControlTypeName, filled on first read here and in subclasses.
		/// </summary>
		protected string controlTypeNameInternal;
		/// <summary>
		/// Used for submenu entries: windowHandle is the submenu bar control, while parent is the
		/// link that opened it.
		/// </summary>
		public BarItemLinkTechnologyElement(IntPtr windowHandle, BarItemLinkTechnologyElement parent, string name)
			: base(parent) {
			nameInternal = name; windowHandleInternal = windowHandle;
		}
		public BarItemLinkTechnologyElement(CustomLinksControlTechnologyElement parent, string name)
			: base(parent) {
			nameInternal = name;
			// A link inside a popup bar tries at once to take its owner link as parent.
			if (parent is CustomPopupBarControlTechnologyElement)
				SetParentLinkIfHasOwnerLink();
		}
		public BarItemLinkTechnologyElement(RibbonStatusBarTechnologyElement parent, string caption)
			: base(parent) {
			nameInternal = caption;
		}
		protected override void SetParentAndHierarchyLevel() {
			// With no parent, the owner link is tried first and the base logic runs only if that
			// fails. With an existing or owner-link parent, the level is fixed at 1.
			if (parentInternal == null && !SetParentLinkIfHasOwnerLink()) {
				base.SetParentAndHierarchyLevel();
				return;
			}
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
		protected bool SetParentLinkIfHasOwnerLink() {
			// A null name means the window has no owner link, and nothing is changed.
			string nameOfOwnerLink = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetNameOfLinkFromProperty(WindowHandle, "OwnerLink");
			if (nameOfOwnerLink == null)
				return false;
			string barControlHandleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "OwnerLink.BarControl.Handle",
				new[] { 20, 36, 20 });
			if (barControlHandleAsString == null)
				return false;
			// The bar control handle arrives as text and is parsed as Int32.
			IntPtr windowHandle = new IntPtr(barControlHandleAsString.ConvertFromString<Int32>());
			// The factory result must be a links control; any other element type leaves the parent
			// untouched and returns false.
			CustomLinksControlTechnologyElement el = UIElementFactory.GetUIElement(windowHandle) as CustomLinksControlTechnologyElement;
			if (el != null) {
				// The new parent is a fresh link element named after the owner link on that bar
				// control.
				parentInternal = new BarItemLinkTechnologyElement(el, nameOfOwnerLink);
				return true;
			}
			return false;
		}
		public override string ControlTypeName {
			get {
				if (controlTypeNameInternal == null) {
					if (IsPopupMenuItem) controlTypeNameInternal = TestControlsHelper.DXControlTypes.MenuItem;
					else controlTypeNameInternal = TestControlsHelper.DXControlTypes.BarItem;
				}
				return controlTypeNameInternal;
			}
		}
		protected virtual bool IsPopupMenuItem {
			get {
				// A link counts as a popup menu item when its parent is a popup bar or another
				// link.
				if (Parent is CustomPopupBarControlTechnologyElement || Parent is BarItemLinkTechnologyElement)
					return true;
				return false;
			}
		}
		public override string ClassName {
			get {
				return ControlTypeName;
			}
		}
		protected override string GetName() {
			return nameInternal;
		}
		public override string ElementRectangleAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkRectangleFromName(WindowHandle, Name);
			}
		}
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			// Starts from the window's own bounds, or the parent's bounds if those cannot be read.
			// The relative rectangle then shifts left and top and replaces the size. For example,
			// a window at (100,200) with a rectangle of (10,5,80,20) gives left 110, top 205,
			// width 80 and height 20. A null string returns the base bounds unchanged.
			if (!Utilities.GetWindowBounds(WindowHandle, out left, out top, out width, out height))
				Parent.GetBoundingRectangle(out left, out top, out width, out height);
			if (elementRectangleAsString == null)
				return;
			Rectangle rectangle = elementRectangleAsString.ConvertFromString<Rectangle>();
			left += rectangle.Left;
			top += rectangle.Top;
			width = rectangle.Width;
			height = rectangle.Height;
		}
		public override string Text {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.Caption).ValueAsString;
			}
		}
		protected override string GetFriendlyName() {
			// An empty or null caption falls back to Name.
			string text = Text;
			if (!string.IsNullOrEmpty(text))
				return text;
			return Name;
		}
		public override bool Enabled {
			get {
				ValueStruct valueStruct = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.Enabled);
				// A null value string means the remote side gave no Enabled state, so the base
				// answer is used.
				if (valueStruct.ValueAsString == null)
					return base.Enabled;
				return CodedUIUtils.GetValue<bool>(valueStruct);
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch (propertyName) {
				case "Text": return Text;
				case "SubItemCount": return SubItemCount;
				default: return base.GetPropertyValue(propertyName);
			}
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Maps the searched class name to an element type. Names that no branch matches stay
			// Unknown, which lets GetChildElement return whatever window the submenu opens.
			BarElementTypes searchElementType = BarElementTypes.Unknown;
			if (searchProperties.ClassName.Value == "BarItemOpenArrow")
				searchElementType = BarElementTypes.OpenSubItemArrow;
			if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuItem)
				searchElementType = BarElementTypes.Menu;
			else if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuCheckItem)
				searchElementType = BarElementTypes.MenuCheckItem;
			else if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuBaseButtonItem || searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.BarBaseButtonItem)
				searchElementType = BarElementTypes.MenuButton;
			else if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.MenuEditItem)
				searchElementType = BarElementTypes.MenuEdit;
			DXTechnologyElement el = GetChildElement(searchProperties.Name.Value, searchElementType);
			if (el != null)
				return new UITechnologyElement[1] { el };
			// An empty array is returned instead of a base search when no child is found.
			return new UITechnologyElement[0];
		}
		public override bool CompareQueryId(SearchProperties thisSearchProperties, SearchProperties otherSearchProperties) {
			// If the plain comparison fails, the remote side is asked for the current name of a
			// renamed link. When that name differs, it is written into thisSearchProperties, which
			// changes the caller's object, and the comparison runs again.
			bool ok = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
			if (!ok) {
				string name = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkNameFromOldName(WindowHandle, thisSearchProperties.Name.Value);
				if (name != null && name != thisSearchProperties.Name.Value) {
					thisSearchProperties.Name.Value = name;
					ok = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
				}
			}
			return ok;
		}
		public DXTechnologyElement GetChildElement(string childName, BarElementTypes childType) {
			// The open arrow child needs no remote call and no name.
			if (childType == BarElementTypes.OpenSubItemArrow)
				return new BarItemOpenArrowTechnologyElement(this);
			// A null name with a specific type returns null; a named child or the Unknown type
			// goes on to the submenu lookup.
			if (childName != null || childType == BarElementTypes.Unknown) {
				IntPtr res = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetSubMenuBarControlHandleFromOwnerLink(WindowHandle, Name);
				// The submenu is not open yet, so the cursor is moved to the link's centre to open
				// it by hovering. The code then waits 250 and polls, and if needed waits 1000 more
				// and polls again. This moves the real mouse.
				if (res == IntPtr.Zero) {
					int left, top, width, height;
					GetBoundingRectangle(out left, out top, out width, out height);
					Cursor.Position = new Point(left + width / 2, top + height / 2);
					Utilities.WaitForApplication(250);
					res = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetSubMenuBarControlHandleFromOwnerLink(WindowHandle, Name);
					if (res == IntPtr.Zero) {
						Utilities.WaitForApplication(1000);
						res = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetSubMenuBarControlHandleFromOwnerLink(WindowHandle, Name);
					}
				}
				if (res != IntPtr.Zero) {
					// Wraps the submenu handle by requested type; Unknown returns the factory
					// element for the submenu bar control itself.
					switch (childType) {
						case BarElementTypes.MenuEdit: return new BarEditItemLinkTechnologyElement(res, this, childName);
						case BarElementTypes.MenuButton: return new BarBaseButtonItemLinkTechnologyElement(res, this, childName);
						case BarElementTypes.MenuCheckItem: return new BarCheckItemLinkTechnologyElement(res, this, childName);
						case BarElementTypes.Menu: return new BarItemLinkTechnologyElement(res, this, childName);
						case BarElementTypes.Unknown: return UIElementFactory.GetUIElement(res);
					}
				}
			}
			return null;
		}
		public Dictionary<string, BarElementTypes> SubLinksInfo {
			// Maps each sub link name to its element type, as reported by the remote side.
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkSubLinksInfo(WindowHandle, Name); }
		}
		public int SubItemCount {
			get {
				// A null dictionary counts as zero sub items.
				Dictionary<string, BarElementTypes> subLinksInfo = SubLinksInfo;
				if (subLinksInfo != null)
					return subLinksInfo.Count;
				return 0;
			}
		}
		public override bool Visible {
			get {
				// The remote Visible flag is queried only when the base reports visible, because
				// && stops at the first false.
				return base.Visible && CodedUIUtils.GetValue<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.Visible));
			}
		}
	}
}
