/*
 * Base for form windows that exposes the caption bar and the title buttons as child elements. A
 * hit test turns the screen point into a form-relative point and asks the subclass what lies
 * there. A caption-bar or title-button hit is wrapped in a FormElementTechnologyElement; any other
 * hit returns the form itself. A search by the class names "WindowTitleBar" or "WindowTitleButton"
 * builds that child directly, and every other search falls through to the base class.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using System.Runtime.Remoting;
using Utils = DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public abstract class BaseFormTechnologyElement : DXTechnologyElement {
		public BaseFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Window; } }
		protected override string GetFriendlyName() {
			return Name;
		}
		/// <summary>
		/// The coordinates are converted in place through ref before the subclass hit test sees
		/// them.
		/// </summary>
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			FormElementInfo elementInfo = GetChildInfoFromPoint(pointX, pointY);
			if (elementInfo.ElementType == FormElements.CaptionBar || elementInfo.ElementType == FormElements.TitleButton) {
				return new FormElementTechnologyElement(this, elementInfo);
			} else {
				// Hits on any other element type report the form itself, so this hit test exposes
				// no other kind of child.
				return this;
			}
		}
		protected abstract FormElementInfo GetChildInfoFromPoint(int pointX, int pointY);
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> elementsChildren = new List<UITechnologyElement>();
			FormElementInfo barItemLinkInfo = new FormElementInfo();
			// The child is built from the search alone, without asking the remote process whether
			// it exists.
			if (searchProperties.ClassName.Compare("WindowTitleBar")) {
				barItemLinkInfo.ElementType = FormElements.CaptionBar;
				elementsChildren.Add(new FormElementTechnologyElement(this, barItemLinkInfo));
			} else if (searchProperties.ClassName.Compare("WindowTitleButton")) {
				barItemLinkInfo.ElementType = FormElements.TitleButton;
				// The button is identified by the searched Name; FormElementTechnologyElement
				// falls back to its class name when this is null.
				barItemLinkInfo.Name = searchProperties.Name.Value;
				elementsChildren.Add(new FormElementTechnologyElement(this, barItemLinkInfo));
			}
			// At most one branch adds an element, so a match returns exactly one child.
			if (elementsChildren.Count > 0) {
				return elementsChildren.ToArray();
			}
			return base.GetChildren(searchProperties);
		}
		/// <summary>
		/// Only caption-bar children can be compared, by class name or base class name; any other
		/// child throws NotSupportedException.
		/// </summary>
		public override bool CompareChildQueryId(DXTechnologyElement child, SearchProperties childSearchProperties, SearchProperties otherSearchProperties) {
			if ((child is FormElementTechnologyElement) && (child as FormElementTechnologyElement).ElementInfo.ElementType == FormElements.CaptionBar) {
				return ClassNames.CompareClassNameOrBaseClassName(childSearchProperties.ClassName, otherSearchProperties.ClassName);
			}
			throw new NotSupportedException();
		}
		public override bool NeedToBeFoundAgain() {
			return false;
		}
	}
}
