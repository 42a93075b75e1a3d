/*
 * Represents a group of tabbed MDI documents, named by its group index converted to a string.
 * Child searches for the tab strip's buttons copy this group's element info, mark it as a
 * TabButton and set the button type that matches the searched class name. The result is wrapped in
 * a tab button element owned by the MDI client. Any class name not handled here goes to the base
 * search.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Collections.Generic;
	using System.Windows.Forms;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.Interfaces;
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;

	[ComVisible(true)]
	public class MdiClientDocumentGroupTechnologyElement : MdiClientElementBaseTechnologyElement {
		// ControlIdentification
		public MdiClientDocumentGroupTechnologyElement(MdiClientTechnologyElement parent, MdiClientElementInfo elementInfo)
			: base(parent, elementInfo) {
			// The group index becomes the name, so searches identify a group by its index rather
			// than by a caption.
			this.nameInternal = CodedUIUtils.ConvertToString(elementInfo.DocumentGroupIndex);
		}
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Group;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				return "MdiClientDocumentGroup";
			}
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// At most one child is added; an empty list means the class was not one of the five
			// tab button kinds.
			List<UITechnologyElement> children = new List<UITechnologyElement>();
			switch(searchProperties.ClassName.Value) {
				case "MdiClientTabButton": {
						MdiClientElementInfo newElementInfo = this.ElementInfo;
						newElementInfo.ElementType = MdiClientElementType.TabButton;
						// Only this case copies the searched Name into ButtonName; the other four
						// are identified by ButtonType alone.
						newElementInfo.ButtonType = TabPanelButtonType.None;
						newElementInfo.ButtonName = searchProperties.Name.Value;
						// The element is created on the MDI client, not on this group; the tab
						// button constructor builds a group element as its parent.
						children.Add(new MdiClientTabButtonTechnologyElement(this.MdiClient, newElementInfo));
						break;
					}
				case "MdiClientTabCloseButton": {
						MdiClientElementInfo newElementInfo = this.ElementInfo;
						newElementInfo.ElementType = MdiClientElementType.TabButton;
						newElementInfo.ButtonType = TabPanelButtonType.Close;
						children.Add(new MdiClientTabButtonTechnologyElement(this.MdiClient, newElementInfo));
						break;
					}
				case "MdiClientTabDropDownButton": {
						MdiClientElementInfo newElementInfo = this.ElementInfo;
						newElementInfo.ElementType = MdiClientElementType.TabButton;
						newElementInfo.ButtonType = TabPanelButtonType.DropDown;
						children.Add(new MdiClientTabButtonTechnologyElement(this.MdiClient, newElementInfo));
						break;
					}
				case "MdiClientTabNextButton": {
						MdiClientElementInfo newElementInfo = this.ElementInfo;
						newElementInfo.ElementType = MdiClientElementType.TabButton;
						newElementInfo.ButtonType = TabPanelButtonType.Next;
						children.Add(new MdiClientTabButtonTechnologyElement(this.MdiClient, newElementInfo));
						break;
					}
				case "MdiClientTabPrevButton": {
						MdiClientElementInfo newElementInfo = this.ElementInfo;
						newElementInfo.ElementType = MdiClientElementType.TabButton;
						newElementInfo.ButtonType = TabPanelButtonType.Prev;
						children.Add(new MdiClientTabButtonTechnologyElement(this.MdiClient, newElementInfo));
						break;
					}
			}
			if(children.Count == 0)
				return base.GetChildren(searchProperties);
			return children.ToArray();
		}
	}
}
