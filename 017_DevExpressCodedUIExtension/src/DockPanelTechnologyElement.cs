/*
 * Wraps a docking panel window for UI tests and answers property queries through the remote object
 * obtained for a window handle. The panel's ID and its dock manager form handle are read in the
 * constructor and read again lazily while the cached value is still empty. Whether the panel is an
 * MDI child decides which queries apply. Document index, group index, orientation and floating
 * state go to the MDI client's window. Dock style and tab state go to the panel's own window and
 * throw NotSupportedException for MDI children.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Drawing;
	using System.Reflection;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.Remoting;

	[ComVisible(true)]
	public class DockPanelTechnologyElement : DXTechnologyElement {
		/// <summary>
		/// IntPtr.Zero means not yet known; DockManagerFormHandle repeats the lookup in that case.
		/// </summary>
		protected IntPtr dockManagerFormHandleInternal;
		/// <summary>
		/// Guid.Empty means not yet known; ID repeats the lookup in that case.
		/// </summary>
		protected Guid idInternal;
		/// <summary>
		/// Top-left screen corner captured by the last GetBoundingRectangle call; it stays at (0,0)
		/// until then.
		/// </summary>
		public Point LastLocation;
		public DockPanelTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
			// Property values arrive as strings and are parsed by CodedUIUtils.ConvertFromString.
			this.idInternal = CodedUIUtils.ConvertFromString<Guid>(IpcConnectionHelper.GetRemoteObject(windowHandle).GetPropertyFast(windowHandle, "ID"));
			this.dockManagerFormHandleInternal = CodedUIUtils.ConvertFromString<IntPtr>(IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "DockManager.Form.Handle"));
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.DockPanel;
			}
		}
		public int Index {
			get {
				// For an MDI child, the index comes from the MDI client (the grandparent) as the
				// document header's position; otherwise it comes from the panel's current dock
				// info.
				if(this.IsMdiChild) {
					MdiClientElementInfo info = new MdiClientElementInfo();
					info.ElementType = MdiClientElementType.DocumentHeader;
					info.DockPanelId = this.ID;
					MdiClientDocumentDockInfo docInfo = IpcConnectionHelper.GetRemoteObject(this.DXParent.DXParent.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(this.DXParent.DXParent.WindowHandle, info);
					// A reported index of -1 is returned as 0, so a document with no resolved
					// position reads as the first one.
					if(docInfo.DocumentIndex == -1) docInfo.DocumentIndex = 0;
					return docInfo.DocumentIndex;
				}
				return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).BarsMethods.GetDockPanelCurrentDockInfo(this.WindowHandle, this.ID).Index;
			}
		}
		public IntPtr DockManagerFormHandle {
			get {
				if(this.dockManagerFormHandleInternal == IntPtr.Zero) {
					this.dockManagerFormHandleInternal = CodedUIUtils.ConvertFromString<IntPtr>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "DockManager.Form.Handle"));
				}
				return this.dockManagerFormHandleInternal;
			}
		}
		public Guid ID {
			get {
				if(this.idInternal == Guid.Empty)
					this.idInternal = CodedUIUtils.ConvertFromString<Guid>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "ID"));
				return this.idInternal;
			}
		}
		/// <summary>
		/// Only defined for panels that are not MDI children; for an MDI child it throws
		/// NotSupportedException, which GetPropertyValue passes on to the caller.
		/// </summary>
		public string DockStyle {
			get {
				if(IsMdiChild)
					throw new NotSupportedException();
				return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).BarsMethods.GetDockPanelCurrentDockInfo(this.WindowHandle, this.ID).DockingStyleAsString;
			}
		}
		public bool IsTab {
			get {
				if(IsMdiChild)
					throw new NotSupportedException();
				return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).BarsMethods.GetDockPanelCurrentDockInfo(this.WindowHandle, this.ID).IsTab;
			}
		}
		public bool Tabbed {
			get {
				return CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "Tabbed"));
			}
		}
		public string ActiveChildName {
			get {
				// Returns an empty string when the panel is not tabbed, so no remote lookup of
				// ActiveChild.Name is made in that case.
				if(!Tabbed) return string.Empty;
				return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "ActiveChild.Name");
			}
		}
		public bool IsMdiChild {
			get {
				// True only when the parent is a float form and that form's parent is an MDI
				// client; both parent links are read on every call.
				if(this.DXParent is FloatFormTechnologyElement && this.DXParent.DXParent is MdiClientTechnologyElement)
					return true;
				return false;
			}
		}
		/// <summary>
		/// DocumentGroupIndex, IsFloating and Orientation all query the MDI client with
		/// DocumentHeader info keyed by this panel's ID, and they throw NotSupportedException for
		/// panels that are not MDI children.
		/// </summary>
		public int DocumentGroupIndex {
			get {
				if(IsMdiChild) {
					MdiClientElementInfo info = new MdiClientElementInfo();
					info.ElementType = MdiClientElementType.DocumentHeader;
					info.DockPanelId = this.ID;
					return IpcConnectionHelper.GetRemoteObject(this.DXParent.DXParent.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(this.DXParent.DXParent.WindowHandle, info).DocumentGroupIndex;
				}
				throw new NotSupportedException();
			}
		}
		public bool IsFloating {
			get {
				if(IsMdiChild) {
					MdiClientElementInfo info = new MdiClientElementInfo();
					info.ElementType = MdiClientElementType.DocumentHeader;
					info.DockPanelId = this.ID;
					return IpcConnectionHelper.GetRemoteObject(this.DXParent.DXParent.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(this.DXParent.DXParent.WindowHandle, info).IsFloating;
				}
				throw new NotSupportedException();
			}
		}
		public OrientationKind Orientation {
			get {
				if(IsMdiChild) {
					MdiClientElementInfo info = new MdiClientElementInfo();
					info.ElementType = MdiClientElementType.DocumentHeader;
					info.DockPanelId = this.ID;
					return IpcConnectionHelper.GetRemoteObject(this.DXParent.DXParent.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(this.DXParent.DXParent.WindowHandle, info).Orientation;
				}
				throw new NotSupportedException();
			}
		}

		/// <summary>
		/// Maps recorder property names to the members above; GroupIndex is served by
		/// DocumentGroupIndex. Names not listed go to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Index": return this.Index;
				case "DockStyle": return this.DockStyle;
				// ParentName is empty when the element has no parent.
				case "ParentName": return (this.Parent == null) ? string.Empty : this.Parent.Name;
				case "IsTab": return this.IsTab;
				case "Tabbed": return this.Tabbed;
				case "GroupIndex":
					return this.DocumentGroupIndex;
				case "Orientation":
					return this.Orientation;
				case "IsFloating":
					return this.IsFloating;
				case "ActiveChildName":
					return this.ActiveChildName;
			}
			return base.GetPropertyValue(propertyName);
		}

		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The screen point is converted in place to coordinates relative to the panel before
			// the remote hit test.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			DockPanelElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelElementInfoFromPoint(WindowHandle, pointX, pointY);
			// Checked in the order button, tab button, resize zone; when the hit matches none of
			// them, the panel itself is returned.
			if(elementInfo.IsButton)
				return new DockPanelButtonTechnologyElement(this, elementInfo);
			if(elementInfo.IsTabButton)
				return new DockPanelTabButtonTechnologyElement(this, elementInfo);
			if(elementInfo.IsResizeZone)
				return new DockPanelResizeZoneTechnologyElement(this, elementInfo);
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Child elements drawn inside the panel are built directly from the search properties.
			// The searched Name becomes the button name or the resize zone side.
			if(searchProperties.ClassName.Value == "DockPanelButton") {
				DockPanelElementInfo elementInfo = new DockPanelElementInfo();
				elementInfo.IsButton = true;
				elementInfo.ButtonName = searchProperties.Name.Value;
				return new UITechnologyElement[] { new DockPanelButtonTechnologyElement(this, elementInfo) };
			}
			if(searchProperties.ClassName.Value == "DockPanelTabButton") {
				DockPanelElementInfo elementInfo = new DockPanelElementInfo();
				elementInfo.IsTabButton = true;
				elementInfo.ButtonName = searchProperties.Name.Value;
				// A tab button also needs the ID of the panel whose tab header carries the
				// searched name, which is looked up remotely.
				elementInfo.TabButtonPanelId = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelIdFromTabHeader(WindowHandle, searchProperties.Name.Value);
				return new UITechnologyElement[] { new DockPanelTabButtonTechnologyElement(this, elementInfo) };
			}
			if(searchProperties.ClassName.Value == "DockPanelResizeZone") {
				DockPanelElementInfo elementInfo = new DockPanelElementInfo();
				elementInfo.IsResizeZone = true;
				elementInfo.ResizeZoneSide = searchProperties.Name.Value;
				return new UITechnologyElement[] { new DockPanelResizeZoneTechnologyElement(this, elementInfo) };
			}
			// For any other class, the searched name is looked up as a child dock panel. A zero
			// handle means none was found, and the base search runs instead.
			IntPtr childHandle = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).BarsMethods.GetChildDockPanelHandleAndShowIt(this.WindowHandle, searchProperties.Name.Value);
			if(childHandle != IntPtr.Zero)
				return new UITechnologyElement[] { UIElementFactory.GetUIElement(childHandle) };
			return base.GetChildren(searchProperties);
		}
		public override void GetBoundingRectangle(out int left, out int top, out int width, out int height) {
			// The base class computes the bounds; only left and top are kept in LastLocation.
			base.GetBoundingRectangle(out left, out top, out width, out height);
			LastLocation = new Point(left, top);
		}
	}
}
