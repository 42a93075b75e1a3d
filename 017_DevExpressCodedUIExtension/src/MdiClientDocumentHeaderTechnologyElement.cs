/*
 * Represents the header tab of an MDI document, named by its document name. Each property read
 * sends this element's info to the MDI client's window and reads back a MdiClientDocumentDockInfo.
 * Group index and orientation are only defined for documents managed by XtraDocking, and Exists is
 * false when the returned Manager is None. Its only searchable child is the document's close
 * button.
 */
namespace DevExpress.CodedUIExtension {
	using System;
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
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;
	using DevExpress.Utils.CodedUISupport.IPC;
	using DevExpress.Utils.CodedUISupport.Interfaces;

	[ComVisible(true)]
	public class MdiClientDocumentHeaderTechnologyElement : MdiClientElementBaseTechnologyElement {
		// ControlIdentification
		public MdiClientDocumentHeaderTechnologyElement(MdiClientTechnologyElement parent, MdiClientElementInfo elementInfo)
			: base(parent, elementInfo) {
			nameInternal = elementInfo.DocumentName;
			// For Bars-managed documents, the current document index is captured once at
			// construction in SavedIndex; nothing in this class refreshes it later.
			if(elementInfo.Manager == DockingManager.Bars)
				this.SavedIndex = DocumentIndex;
		}
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.TabPage;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				return "MdiClientDocumentHeader";
			}
		}

		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Only the close button is searchable; any other class gives an empty array without a
			// base search.
			if(searchProperties.ClassName.Compare("MdiClientDocumentCloseButton")) {
				MdiClientElementInfo newInfo = this.ElementInfo;
				newInfo.ElementType = MdiClientElementType.DocumentCloseButton;
				return new UITechnologyElement[] { new MdiClientDocumentCloseButtonTechnologyElement(this.MdiClient, newInfo) };
			}
			return new UITechnologyElement[0];
		}


		public int DocumentGroupIndex {
			get {
				MdiClientDocumentDockInfo docDockInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(WindowHandle, ElementInfo);
				// Throws NotSupportedException when the document is not under XtraDocking, and
				// GetPropertyValue passes that on for GroupIndex.
				if(docDockInfo.Manager != DockingManager.XtraDocking)
					throw new NotSupportedException();
				return docDockInfo.DocumentGroupIndex;
			}
		}
		public int DocumentIndex {
			get {
				MdiClientDocumentDockInfo docDockInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(WindowHandle, ElementInfo);
				// A remote index of -1 is returned as 0.
				if(docDockInfo.DocumentIndex == -1) docDockInfo.DocumentIndex = 0;
				return docDockInfo.DocumentIndex;
			}
		}
		public int SavedIndex {
			get;set;
		}
		public OrientationKind Orientation {
			get {
				MdiClientDocumentDockInfo docInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(WindowHandle, ElementInfo);
				if(docInfo.Manager != DockingManager.XtraDocking)
					throw new NotSupportedException();
				return docInfo.Orientation;
			}
		}
		public override bool Exists {
			get {
				MdiClientDocumentDockInfo dockInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(WindowHandle, ElementInfo);
				// Manager None counts as not existing; any other manager counts as existing, and
				// the check runs remotely on every read.
				if(dockInfo.Manager == DockingManager.None)
					return false;
				return true;
			}
		}

		/// <summary>
		/// Text returns the document name; Index uses the live DocumentIndex, not SavedIndex.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "GroupIndex": return this.DocumentGroupIndex;
				case "Index": return this.DocumentIndex;
				case "Orientation": return this.Orientation;
				case "Text": return this.Name;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
