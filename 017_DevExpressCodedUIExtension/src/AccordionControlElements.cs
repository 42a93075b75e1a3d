/*
 * Exposes the groups and items of an accordion control as Coded UI test elements beneath the
 * accordion's window element. The control element produces group elements, and each group produces
 * item elements, either from search properties (class name plus name) or, at the control level,
 * from a remote hit-test at a screen point. Every element carries an AccordionControlElementInfo
 * holding its element type, its group name and, for items, its item name. Bounds come from the
 * remote side as a rectangle relative to the control and are shifted by the control's own screen
 * bounds. Searches for any other class fall back to the base implementation.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AccordionControlGroupTechnologyElement : AccordionControlElementBaseTechnologyElement {
		public AccordionControlGroupTechnologyElement(AccordionControlTechnologyElement accordionControl, AccordionControlElementInfo elementInfo)
			: base(accordionControl, elementInfo) {
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.AccordionControlGroup; }
		}
		protected override string GetName() {
			return ElementInfo.GroupName;
		}
		/// <summary>
		/// Only a search for the item class creates a child here; the item is built directly from
		/// the searched name and this group's name, with no remote lookup at this point.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.AccordionControlItem) {
				list.Add(new AccordionControlItemTechnologyElement(this, new AccordionControlElementInfo() { ElementType = AccordionControlElements.Item, GroupName = ElementInfo.GroupName, ItemName = searchProperties.Name.Value }));
			}
			// Any other class name leaves the list empty and hands the search to the base
			// implementation.
			if (list.Count == 0) {
				return base.GetChildren(searchProperties);
			}
			return list.ToArray();
		}
	}
	[ComVisible(true)]
	public abstract class AccordionControlElementBaseTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Owning accordion control element; the bounds of this element are computed relative to
		/// its screen position.
		/// </summary>
		protected AccordionControlTechnologyElement accordionControlInternal;
		protected AccordionControlElementInfo elementInfoInternal;
		public AccordionControlElementBaseTechnologyElement(AccordionControlTechnologyElement accordionControl, AccordionControlElementInfo elementInfo)
			: base(accordionControl) {
			accordionControlInternal = accordionControl;
			elementInfoInternal = elementInfo;
		}
		public virtual AccordionControlTechnologyElement AccordionControl {
			get { return accordionControlInternal; }
		}
		public AccordionControlElementInfo ElementInfo {
			get { return elementInfoInternal; }
		}
		public override string ClassName {
			get { return ControlTypeName; }
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		/// <summary>
		/// Starts from the accordion control's screen bounds, and with a null relative string those
		/// bounds are returned unchanged. Otherwise the relative position is added to the control's
		/// origin and the relative size replaces the control's: a control at (100, 200) with
		/// relative rectangle (10, 30, 80, 20) gives left 110, top 230, width 80, height 20.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			AccordionControl.GetBoundingRectangle(out left, out top, out width, out height);
			if (elementRectangleAsString == null)
				return;
			Rectangle rect = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left = left + rect.Left;
			top = top + rect.Top;
			width = rect.Width;
			height = rect.Height;
		}
		public override string ElementRectangleAsString {
			get { 
				string ret = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAccordionControlElementRectangle(WindowHandle, ElementInfo);
				// A null rectangle from the remote side triggers one request to make the element
				// visible, a short wait and a second query; if that also returns null, null is
				// returned.
				if (ret == null) {
					IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.MakeAccordionControlElementVisible(WindowHandle, ElementInfo);
					Utilities.WaitForApplication(20);
					ret = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAccordionControlElementRectangle(WindowHandle, ElementInfo);
				}
				return ret;
			}
		}
	}
	[ComVisible(true)]
	public class AccordionControlItemTechnologyElement : AccordionControlElementBaseTechnologyElement {
		public AccordionControlItemTechnologyElement(AccordionControlGroupTechnologyElement group, AccordionControlElementInfo elementInfo)
			: base(group.AccordionControl, elementInfo) {
			parentInternal = group;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.AccordionControlItem; }
		}
		protected override string GetName() {
			return ElementInfo.ItemName;
		}
	}
	[ComVisible(true)]
	public class AccordionControlTechnologyElement : DXTechnologyElement {
		public AccordionControlTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.AccordionControl; }
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			if (searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.AccordionControlGroup) {
				list.Add(new AccordionControlGroupTechnologyElement(this, new AccordionControlElementInfo() { ElementType = AccordionControlElements.Group, GroupName = searchProperties.Name.Value }));
			}
			if (list.Count == 0) {
				return base.GetChildren(searchProperties);
			}
			return list.ToArray();
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// Converts the screen point into control-relative coordinates before the remote
			// hit-test.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			AccordionControlElementInfo info = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).BarsMethods.GetAccordionControlElementFromPoint(windowHandleInternal, pointX, pointY);
			switch (info.ElementType) {
				case AccordionControlElements.Group:
					return new AccordionControlGroupTechnologyElement(this, info);
				// The item constructor needs a group, so a parent group element is built from the
				// item's group name; unrecognized element types return the control itself.
				case AccordionControlElements.Item:
					AccordionControlElementInfo groupInfo = new AccordionControlElementInfo() { ElementType = AccordionControlElements.Group, GroupName = info.GroupName };
					return new AccordionControlItemTechnologyElement(new AccordionControlGroupTechnologyElement(this, groupInfo), info);
				default:
					return this;
			}
		}
	}
}
