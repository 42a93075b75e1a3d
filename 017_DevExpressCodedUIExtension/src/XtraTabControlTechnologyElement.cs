/*
 * Supplies Coded UI elements for a tab control, a tab page and a zoom track bar button. The tab
 * control resolves header elements from a search or a hit test. It resolves the selected page from
 * a remote call that returns the page's window handle, and retries once when that handle is zero.
 * A tab control or tab page found inside a color edit popup takes its name from that edit. The
 * zoom track bar button is a part without its own control, and its bounds come from a remote call.
 */
using System;
using System.Collections.Generic;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using DevExpress.CodedUITest.Utils;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class XtraTabControlTechnologyElement : DXTechnologyElement {
		UITechnologyElement ownerEdit;
		/// <summary>
		/// This flag lets the popup-ancestor lookup run only once, even when it finds no owner and
		/// ownerEdit stays null.
		/// </summary>
		bool wasOwnerEditAsked;
		public XtraTabControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.TabList;
			}
		}
		public virtual UITechnologyElement OwnerEdit {
			get {
				if(!wasOwnerEditAsked) {
					if(ownerEdit == null) {
						PopupBaseFormTechnologyElement popupForm = ElementIdentifier.GetPopupAncestor(this);
						// Only a ColorEditTechnologyElement owner is kept; any other popup owner
						// leaves ownerEdit null.
						if(popupForm != null && popupForm.OwnerEdit is ColorEditTechnologyElement)
							ownerEdit = popupForm.OwnerEdit as ColorEditTechnologyElement;
					}
					wasOwnerEditAsked = true;
				}
				return ownerEdit;
			}
		}
		protected override string GetName() {
			if(OwnerEdit != null)
				return OwnerEdit.Name + ClassName;
			return base.GetName();
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> matchedElements = new List<UITechnologyElement>();
			if(searchProperties.ClassName.Value == "XtraTabControlHeader") {
				// The index defaults to the searched Instance. A Name containing "PageHeader"
				// replaces it with the parsed text after the marker. A non-numeric suffix makes
				// TryParse set the index to 0.
				int tabTopLevelIndex = searchProperties.Instance.ValueAsInt;
				if(searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("PageHeader")) {
					string tmpIndex = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "PageHeader", null);
					Int32.TryParse(tmpIndex, out tabTopLevelIndex);
				}
				matchedElements.Add(new XtraTabControlHeaderTechnologyElement(this, tabTopLevelIndex));
			}
			// The selected-page path runs only when no header matched and the searched class
			// equals the remote type name of the selected page, which is fetched on every call.
			if(matchedElements.Count == 0 && searchProperties.ClassName.Value == IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "SelectedTabPage.GetType().Name")) {
				string pageName = searchProperties.Name.Value;
				if(pageName == null && searchProperties.Instance.Value != null)
					pageName = "[" + searchProperties.Instance.Value + "]";
				IntPtr selectedPageHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlPageHandleOrSetPageSelected(WindowHandle, pageName);
				// A zero handle means no page was found. The call is retried once after 50 ms, and
				// if it is still zero, the base search runs.
				if(selectedPageHandle == IntPtr.Zero) {
					System.Threading.Thread.Sleep(50);
					selectedPageHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlPageHandleOrSetPageSelected(WindowHandle, pageName);
				}
				if(selectedPageHandle != IntPtr.Zero) {
					matchedElements.Add(UIElementFactory.GetUIElement(selectedPageHandle));
				}
			}
			if(matchedElements.Count > 0)
				return matchedElements.ToArray();
			return base.GetChildren(searchProperties);
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			int relativePointX = pointX;
			int relativePointY = pointY;
			GetRelativePointFromScreenPoint(ref relativePointX, ref relativePointY);
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlHeaderIndex(WindowHandle, relativePointX, relativePointY);
			// A negative index means no header is under the point, so the control itself is
			// returned.
			if(index >= 0)
				return new XtraTabControlHeaderTechnologyElement(this, index);
			return this;
		}
		public int TabPageCount {
			get {
				// The page count is read from the remote process each time.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlPageCount(WindowHandle);
			}
		}
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "TabPageCount") return TabPageCount;
			return base.GetPropertyValue(propertyName);
		}
	}
	[ComVisible(true)]
	public class XtraTabPageTechnologyElement : DXTechnologyElement {
		UITechnologyElement ownerEdit;
		bool wasOwnerEditAsked;
		public XtraTabPageTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Client;
			}
		}
		public virtual UITechnologyElement OwnerEdit {
			get {
				if(!wasOwnerEditAsked) {
					if(ownerEdit == null) {
						// Same one-time lookup as in the tab control: only a color edit owner is
						// kept.
						PopupBaseFormTechnologyElement popupForm = ElementIdentifier.GetPopupAncestor(this);
						if(popupForm != null && popupForm.OwnerEdit is ColorEditTechnologyElement)
							ownerEdit = popupForm.OwnerEdit as ColorEditTechnologyElement;
					}
					wasOwnerEditAsked = true;
				}
				return ownerEdit;
			}
		}
		protected override string GetName() {
			if(OwnerEdit != null)
				return OwnerEdit.Name + ClassName;
			return base.GetName();
		}
	}
	[ComVisible(true)]
	public class ZoomTrackBarControlButtonTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// The button enum value identifies the button remotely and its text forms the name suffix.
		/// </summary>
		protected ZoomTrackBarButtons buttonName;
		public ZoomTrackBarControlButtonTechnologyElement(DXTechnologyElement parent, ZoomTrackBarButtons buttonName) : base(parent) {
			this.buttonName = buttonName;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Button; }
		}
		public override string ClassName {
			get { return "EditorButton"; }
		}
		protected override string GetName() {
			// The name is the parent's name followed by the enum value's text.
			return this.Parent.Name + buttonName.ToString();
		}
		public override string ElementRectangleAsString {
			get {
				// The rectangle string comes from the remote process and is converted by the base
				// class.
				return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).XtraEditorsMethods.GetZoomTrackBarControlButtonRectangle(windowHandleInternal, buttonName);
			}
		}
	}
}
