/*
 * Represents the close button on an MDI document header. Its name is the document name. Its parent
 * is a header element built from the same element info with ElementType switched to
 * DocumentHeader, which places the button under that header in the element tree.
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
	public class MdiClientDocumentCloseButtonTechnologyElement : MdiClientElementBaseTechnologyElement {
		// ControlIdentification
		public MdiClientDocumentCloseButtonTechnologyElement(MdiClientTechnologyElement parent, MdiClientElementInfo elementInfo)
			: base(parent, elementInfo) {
			nameInternal = elementInfo.DocumentName;
			MdiClientElementInfo newInfo = elementInfo;
			// The header constructor reads DocumentName from this info and, for Bars-managed
			// documents, queries the document index remotely.
			newInfo.ElementType = MdiClientElementType.DocumentHeader;
			parentInternal = new MdiClientDocumentHeaderTechnologyElement(parent, newInfo);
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
				return "MdiClientDocumentCloseButton";
			}
		}
	}
}
