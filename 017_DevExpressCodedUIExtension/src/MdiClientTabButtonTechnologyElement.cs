/*
 * Represents one button in an MDI document group's tab strip. Its name is the button name for
 * ordinary tab buttons (ButtonType None) and the button type as a string otherwise. Its parent is
 * a document group element built from the same info. ClassName maps each ButtonType back to the
 * class names that MdiClientDocumentGroupTechnologyElement.GetChildren accepts, so a recorded
 * element can be found again.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.IPC;
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;
	using DevExpress.Utils.CodedUISupport.Interfaces;

	[ComVisible(true)]
	public class MdiClientTabButtonTechnologyElement : MdiClientElementBaseTechnologyElement {
		// ControlIdentification
		public MdiClientTabButtonTechnologyElement(MdiClientTechnologyElement parent, MdiClientElementInfo elementInfo)
			: base(parent, elementInfo) {
			if(elementInfo.ButtonType == TabPanelButtonType.None)
				this.nameInternal = elementInfo.ButtonName;
			else
				this.nameInternal = CodedUIUtils.ConvertToString(elementInfo.ButtonType);
			MdiClientElementInfo newInfo = elementInfo;
			// The group constructor names the group from DocumentGroupIndex in this info.
			newInfo.ElementType = MdiClientElementType.DocumentGroup;
			parentInternal = new MdiClientDocumentGroupTechnologyElement(parent, newInfo);
		}
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Button;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				// Any ButtonType not listed, including None, reports the plain MdiClientTabButton
				// class.
				switch(ElementInfo.ButtonType) {
					case TabPanelButtonType.Close:
						return "MdiClientTabCloseButton";
					case TabPanelButtonType.DropDown:
						return "MdiClientTabDropDownButton";
					case TabPanelButtonType.Next:
						return "MdiClientTabNextButton";
					case TabPanelButtonType.Prev:
						return "MdiClientTabPrevButton";
					default:
						return "MdiClientTabButton";
				}
			}
		}
	}
}
