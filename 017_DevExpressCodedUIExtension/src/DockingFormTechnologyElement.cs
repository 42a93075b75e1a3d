/*
 * Base for forms that may be documents hosted in an MDI client. The constructor asks the remote
 * process once for the form's document info. Each of the four dock properties then makes a fresh
 * IPC call to the MDI client window named in that info, and it throws NotSupportedException when
 * the form is not a document. GetPropertyValue maps the four property names to these properties
 * and sends every other name to the base class.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public abstract class DockingFormTechnologyElement : BaseFormTechnologyElement{		
		/// <summary>
		/// Read once in the constructor and never refreshed, while the dock details below are
		/// queried again on every read.
		/// </summary>
		public MdiClientElementInfo DocumentInfo;
		public DockingFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
			DocumentInfo = IpcConnectionHelper.GetRemoteObject(windowHandle).BarsMethods.IfFormIsMdiChildGetDocumentInfo(windowHandle);
		}
		public int DocumentGroupIndex {
			get {
				if (DocumentInfo.ElementType == MdiClientElementType.Document) {
					// The query goes to the MDI client's window handle taken from DocumentInfo,
					// not to the form's own handle.
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).DocumentGroupIndex;
				} else {
					throw new NotSupportedException();
				}
			}
		}
		public int DocumentIndex {
			get {
				if (DocumentInfo.ElementType == MdiClientElementType.Document) {
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).DocumentIndex;
				} else {
					throw new NotSupportedException();
				}
			}
		}
		public bool IsFloating {
			get {
				if (DocumentInfo.ElementType == MdiClientElementType.Document) {
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).IsFloating;
				} else {
					throw new NotSupportedException();
				}
			}
		}
		public OrientationKind Orientation {
			get {
				if (DocumentInfo.ElementType == MdiClientElementType.Document) {
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).Orientation;
				} else {
					throw new NotSupportedException();
				}
			}
		}
		/// <summary>
		/// On a form that is not a document, these four names throw from the property instead of
		/// falling back to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch (propertyName) {
				case "GroupIndex":
					return DocumentGroupIndex;
				case "Index":
					return DocumentIndex;
				case "Orientation":
					return Orientation;
				case "IsFloating":
					return IsFloating;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
