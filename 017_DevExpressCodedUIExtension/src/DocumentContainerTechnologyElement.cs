/*
 * Represents a document container window and, through it, the document that window shows in an MDI
 * client. The document info is fetched once in the constructor and supplies the element's name.
 * The dock-position properties make a fresh remote call on every read, and tests reach them by
 * name through GetPropertyValue. Hit-testing and property searches produce caption-button elements
 * by name; otherwise they fall back to the container itself or to the base search.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class DocumentContainerTechnologyElement : DXTechnologyElement {
		/// <summary>
		/// This info is taken once at construction. The name and element type are read from it
		/// without refreshing, while each dock property fetches fresh dock info.
		/// </summary>
		public MdiClientElementInfo DocumentInfo;
		public DocumentContainerTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
			DocumentInfo = IpcConnectionHelper.GetRemoteObject(windowHandle).BarsMethods.GetDocumentContainerDocumentInfo(windowHandle);
		}
		protected override string GetName() {
			// A null or empty document name falls back to the base naming.
			if(!string.IsNullOrEmpty(DocumentInfo.DocumentName))
				return DocumentInfo.DocumentName;
			return base.GetName();
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		/// <summary>
		/// The dock-info properties below apply only to documents; any other element type throws
		/// NotSupportedException, so querying them on other containers fails rather than returning
		/// a default.
		/// </summary>
		public int DocumentGroupIndex {
			get {
				// Dock info is requested from the MDI client window recorded in the document info,
				// not from this container's window. The stored handle is wrapped in a new IntPtr
				// on each call.
				if(DocumentInfo.ElementType == MdiClientElementType.Document)
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).DocumentGroupIndex;
				throw new NotSupportedException();
			}
		}
		public int DocumentIndex {
			get {
				if(DocumentInfo.ElementType == MdiClientElementType.Document)
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).DocumentIndex;
				throw new NotSupportedException();
			}
		}
		public bool IsFloating {
			get {
				if(DocumentInfo.ElementType == MdiClientElementType.Document)
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).IsFloating;
				throw new NotSupportedException();
			}
		}
		public OrientationKind Orientation {
			get {
				if(DocumentInfo.ElementType == MdiClientElementType.Document)
					return IpcConnectionHelper.GetRemoteObject(new IntPtr(DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(DocumentInfo.MdiClientHandle), DocumentInfo).Orientation;
				throw new NotSupportedException();
			}
		}
		/// <summary>
		/// These names map to the dock-info properties, so they inherit the NotSupportedException
		/// for containers that hold no document.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "GroupIndex": return DocumentGroupIndex;
				case "Index": return DocumentIndex;
				case "Orientation": return Orientation;
				case "IsFloating": return IsFloating;
				default: return base.GetPropertyValue(propertyName);
			}
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The screen point is converted to coordinates relative to this window before the
			// remote hit-test. A null or empty button name means no caption button lies at that
			// point, and the container itself is returned.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			var buttonName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDocumentContainerButtonNameFromPoint(WindowHandle, pointX, pointY);
			if(!string.IsNullOrEmpty(buttonName))
				return new DocumentContainerButtonTechnologyElement(this, buttonName);
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// A WindowTitleButton search returns a button with the requested name without
			// confirming that it exists. Other class names use the base search.
			if(searchProperties.ClassName.Value == "WindowTitleButton")
				return new UITechnologyElement[] { 
					new DocumentContainerButtonTechnologyElement(this, searchProperties.Name.Value) }; 
			return base.GetChildren(searchProperties);
		}
	}
}
