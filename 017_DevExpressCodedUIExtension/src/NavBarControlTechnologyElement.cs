/*
 * Models a NavBar control for Coded UI and provides the shared base for its parts. The control
 * reads two properties from the remote process. It maps a searched class name to a part element,
 * and it hit-tests a point with one remote call that returns the element type, a name and a second
 * string. NavElementBase parts keep a reference to the navbar, use the control type name as their
 * default class name, and turn a relative rectangle string into screen bounds measured from the
 * navbar's own bounds.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class NavBarControlTechnologyElement : DXTechnologyElement {
		public NavBarControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.NavBar;
			}
		}
		public virtual int NavigationPaneMaxVisibleGroups {
			get {
				int ret = 0;
				// If TryParse fails, for example on a null or non-numeric reply, the out value is
				// 0, so the property reports 0.
				int.TryParse(IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetProperty(this.windowHandleInternal, "NavigationPaneMaxVisibleGroups"), out ret);
				return ret;
			}
		}
		public virtual string ActiveChildName {
			get {
				// Returns the active group's caption exactly as the remote process formats it.
				return IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetProperty(this.windowHandleInternal, "ActiveGroup.Caption");
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "NavigationPaneMaxVisibleGroups":
					return NavigationPaneMaxVisibleGroups;
				case "ActiveChildName":
					return ActiveChildName;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}

		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> result = new List<UITechnologyElement>();
			// Each recognized class name produces exactly one part element, built from the
			// searched Name without checking that it exists remotely. An unrecognized class leaves
			// the list empty and falls through to the base search.
			if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarGroup) {
			   result.Add(new NavBarGroupTechnologyElement(this, searchProperties.Name.Value));
			} else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarUpButton) {
				result.Add(new NavBarUpDownButtonTechnologyElement(this, true));
			} else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarDownButton) {
				result.Add(new NavBarUpDownButtonTechnologyElement(this, false));
			} else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarExpandButton) {
				result.Add(new NavBarExpandButtonTechnologyElement(this));
			} else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarOverflowPanelButton) {
				result.Add(new NavBarOverflowPanelButtonTechnologyElement(this, searchProperties.Name.Value));
			} else if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.NavBarSplitter) {
				result.Add(new NavBarSplitterTechnologyElement(this));
			} 
			if(result.Count == 0) {
				return base.GetChildren(searchProperties);
			}
			return result.ToArray();
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The point is converted in place, because no path below needs the original screen
			// coordinates.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			string name, relativeRectangle;
			NavBarControlElements elementType = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).NavBarMethods.GetNavBarElementFromPoint(windowHandleInternal,
				pointX, pointY, out name, out relativeRectangle);
			switch(elementType) {
				case NavBarControlElements.Group:
					return new NavBarGroupTechnologyElement(this, name);
				case NavBarControlElements.GroupButton:
					return new NavBarGroupButtonTechnologyElement(this, name);
				case NavBarControlElements.Link:
					return new NavBarLinkTechnologyElement(this, name, relativeRectangle);
				case NavBarControlElements.UpButton:
					return new NavBarUpDownButtonTechnologyElement(this, true);
				case NavBarControlElements.DownButton:
					return new NavBarUpDownButtonTechnologyElement(this, false);
				case NavBarControlElements.ExpandButton:
					return new NavBarExpandButtonTechnologyElement(this);
				case NavBarControlElements.OverflowPanelButton:
					return new NavBarOverflowPanelButtonTechnologyElement(this, name);
				case NavBarControlElements.Splitter:
					return new NavBarSplitterTechnologyElement(this);
				// Any element type not listed here resolves to the navbar itself.
				default:
					return this;
			}
		}
	}

	[ComVisible(true)]
	public abstract class NavBarElementBaseTechnologyElement : NotControlBasedTechnologyElement {
		protected NavBarControlTechnologyElement navBarInternal;
		public NavBarElementBaseTechnologyElement(NavBarControlTechnologyElement navBar) : base(navBar) { 
			navBarInternal = navBar;
		}
		public virtual NavBarControlTechnologyElement NavBar {
			get {
				return navBarInternal;
			}
		}
		public override string ClassName {
			get {
				return ControlTypeName;
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		[SuppressMessage("Microsoft.Usage", "CA2201:DoNotRaiseReservedExceptionTypes")]
		[SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			// The part starts from the navbar's screen bounds. With a null rectangle string it
			// simply takes the whole navbar area.
			NavBar.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null)
				return;
			Rectangle relativeRect = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			// Example: navbar at left 100, top 200 and relative rectangle left 10, top 20, width
			// 50, height 30 gives left 110, top 220, width 50, height 30.
			left = left + relativeRect.Left;
			top = top + relativeRect.Top;
			width = relativeRect.Width;
			height = relativeRect.Height;
		}
	}

}
