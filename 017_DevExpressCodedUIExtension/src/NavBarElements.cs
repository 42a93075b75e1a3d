/*
 * Defines elements for the parts of a navbar: the expand button, overflow panel buttons, the
 * splitter, the up and down scroll buttons, links, group buttons and groups. None has a window of
 * its own. Each is identified by the navbar plus a kind and optional captions. Its bounds come
 * from one remote call, GetNavBarElementRectangleOrMakeElementVisible, whose returned string the
 * base class converts to screen coordinates. Groups, group buttons and links retry that call once
 * after a short sleep when it returns null. Links and group buttons set a group element with the
 * same caption as their parent, which gives the hierarchy navbar, group, then button or link.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using DevExpress.CodedUITest.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class NavBarExpandButtonTechnologyElement : NavBarElementBaseTechnologyElement {
		public NavBarExpandButtonTechnologyElement(NavBarControlTechnologyElement navBar) : base(navBar) { }
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarExpandButton; }
		}
		/// <summary>
		/// The name is the fixed class name, so this element is found by kind alone.
		/// </summary>
		protected override string GetName() {
			return ClassName;
		}
		public override string ClassName {
			get { return "NavBarExpandButton"; }
		}
		public override string ElementRectangleAsString {
			// No captions are passed, because the element kind alone identifies the expand button.
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.ExpandButton, null, null); }
		}
	}
	[ComVisible(true)]
	public class NavBarOverflowPanelButtonTechnologyElement : NavBarElementBaseTechnologyElement {
		/// <summary>
		/// The group caption identifies which overflow button this is and also serves as its Name
		/// and Text.
		/// </summary>
		protected string groupCaptionInternal;
		public NavBarOverflowPanelButtonTechnologyElement(NavBarControlTechnologyElement navBar, string groupCaption)
			: base(navBar) {
			groupCaptionInternal = groupCaption;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarOverflowPanelButton; }
		}
		public override string ClassName {
			get { return "NavBarOverflowPanelButton"; }
		}
		public virtual string GroupCaption {
			get { return groupCaptionInternal; }
		}
		protected override string GetName() {
			return GroupCaption;
		}
		public override object GetPropertyValue(string propertyName) {
			// Text reports the group caption through Name.
			if(propertyName == "Text") return Name;
			return base.GetPropertyValue(propertyName);
		}
		public override string ElementRectangleAsString {
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.OverflowPanelButton, GroupCaption, null); }
		}
	}
	[ComVisible(true)]
	public class NavBarSplitterTechnologyElement : NavBarElementBaseTechnologyElement {
		/// <summary>
		/// The splitter is identified by kind alone, so its name is the fixed class name.
		/// </summary>
		public NavBarSplitterTechnologyElement(NavBarControlTechnologyElement navBar) : base(navBar) { }
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarSplitter; }
		}
		public override string ClassName {
			get { return "NavBarSplitter"; }
		}
		protected override string GetName() {
			return ClassName;
		}
		public override string ElementRectangleAsString {
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.Splitter, null, null); }
		}
	}
	[ComVisible(true)]
	public class NavBarUpDownButtonTechnologyElement : NavBarElementBaseTechnologyElement {
		/// <summary>
		/// One class serves both scroll buttons. The flag chooses the control type, the class name
		/// and the element kind sent to the remote call.
		/// </summary>
		protected bool isUpButtonInternal;
		public NavBarUpDownButtonTechnologyElement(NavBarControlTechnologyElement navBar, bool isUpButton)
			: base(navBar) {
			isUpButtonInternal = isUpButton;
		}
		public override string ControlTypeName {
			get {
				if(IsUpButton)
					return TestControlsHelper.DXControlTypes.NavBarUpButton;
				return TestControlsHelper.DXControlTypes.NavBarDownButton;
			}
		}
		public override string ClassName {
			get {
				if(IsUpButton)
					return "NavBarUpButton";
				return "NavBarDownButton";
			}
		}
		public virtual bool IsUpButton {
			get { return isUpButtonInternal; }
		}
		protected override string GetName() {
			return ClassName;
		}
		public override string ElementRectangleAsString {
			get {
				string elementRectangle;
				// Only the element kind differs between the two branches; neither scroll button
				// needs a caption.
				if(IsUpButton)
					elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.UpButton, null, null);
				else
					elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.DownButton, null, null);
				return elementRectangle;
			}
		}
	}
	[ComVisible(true)]
	public class NavBarLinkTechnologyElement : NavBarElementBaseTechnologyElement {
		/// <summary>
		/// A link is identified by both its group caption and its own caption, and both are passed
		/// to the remote rectangle call.
		/// </summary>
		protected string groupCaptionInternal;
		protected string itemCaptionInternal;
		public NavBarLinkTechnologyElement(NavBarControlTechnologyElement navBar, string groupCaption, string itemCaption)
			: base(navBar) {
			groupCaptionInternal = groupCaption;
			itemCaptionInternal = itemCaption;
			// A new group element with the same caption becomes the parent. It is a fresh instance
			// each time, so it is not the same object as other group elements for that group.
			parentInternal = new NavBarGroupTechnologyElement(navBar, groupCaption);
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarLink; }
		}
		public override string ClassName {
			get { return "NavBarLink"; }
		}
		public virtual string GroupCaption {
			get { return groupCaptionInternal; }
		}
		public virtual string ItemCaption {
			get { return itemCaptionInternal; }
		}
		protected override string GetName() {
			return ItemCaption;
		}
		public override string ElementRectangleAsString {
			get {
				string elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.Link, GroupCaption, ItemCaption);
				// On a null rectangle the call is retried once after 100 ms. A second null is
				// returned as is.
				if(elementRectangle == null) {
					System.Threading.Thread.Sleep(100);
					elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.Link, GroupCaption, ItemCaption);
				}
				return elementRectangle;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			// Text reports the link's caption through Name.
			if(propertyName == "Text") return Name;
			return base.GetPropertyValue(propertyName);
		}
	}
	[ComVisible(true)]
	public class NavBarGroupButtonTechnologyElement : NavBarElementBaseTechnologyElement {
		protected string groupCaptionInternal;
		public NavBarGroupButtonTechnologyElement(NavBarControlTechnologyElement navBar, string groupCaption)
			: base(navBar) {
			groupCaptionInternal = groupCaption;
			// The parent is a new group element for the same caption, as for links.
			parentInternal = new NavBarGroupTechnologyElement(navBar, groupCaption);
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarGroupButton; }
		}
		public override string ClassName {
			get { return "NavBarGroupButton"; }
		}
		public virtual string GroupCaption {
			get { return groupCaptionInternal; }
		}
		protected override string GetName() {
			return GroupCaption;
		}
		public override string ElementRectangleAsString {
			get {
				string elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.GroupButton, GroupCaption, null);
				// The group button retries once after a 50 ms wait; a second null is returned
				// unchanged.
				if(elementRectangle == null) {
					System.Threading.Thread.Sleep(50);
					elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.GroupButton, GroupCaption, null);
				}
				return elementRectangle;
			}
		}
	}
	[ComVisible(true)]
	public class NavBarGroupTechnologyElement : NavBarElementBaseTechnologyElement {
		protected string groupCaptionInternal;
		public NavBarGroupTechnologyElement(NavBarControlTechnologyElement navBar, string groupCaption)
			: base(navBar) {
			groupCaptionInternal = groupCaption;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.NavBarGroup; }
		}
		public bool Expanded {
			get {
				string expanded = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).NavBarMethods.GetNavBarGroupExpandedState(windowHandleInternal, GroupCaption);
				// A null reply counts as collapsed; any other reply is converted to a bool.
				return expanded != null && CodedUIUtils.ConvertFromString<bool>(expanded);
			}
		}
		public virtual string GroupCaption {
			get {
				return groupCaptionInternal;
			}
		}
		protected override string GetName() {
			return GroupCaption;
		}
		public override string ClassName {
			get { return "NavBarGroup"; }
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> matchedElements = new List<UITechnologyElement>();
			// The group builds its button, or a link named by the searched Name, without checking
			// that it exists remotely. Any other class goes to the base search.
			if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarGroupButton)
				matchedElements.Add(new NavBarGroupButtonTechnologyElement(NavBar, GroupCaption));
			else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarLink)
				matchedElements.Add(new NavBarLinkTechnologyElement(NavBar, GroupCaption, searchProperties.Name.Value));
			if(matchedElements.Count == 0)
				return base.GetChildren(searchProperties);
			return matchedElements.ToArray();
		}
		public override string ElementRectangleAsString {
			get {
				string elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.Group, GroupCaption, null);
				// On a null rectangle the call is retried once after 100 ms.
				if(elementRectangle == null) {
					System.Threading.Thread.Sleep(100);
					elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).NavBarMethods.GetNavBarElementRectangleOrMakeElementVisible(WindowHandle, NavBarControlElements.Group, GroupCaption, null);
				}
				return elementRectangle;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Text": return Name;
				// Expanded is queried remotely on every read.
				case "Expanded": return Expanded;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
