/*
 * A tab button of a dock panel, whose index and docking style are read live over IPC by the panel
 * id in its element info. Two tab buttons are equal only when the base comparison matches and they
 * point to the same panel id.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class DockPanelTabButtonTechnologyElement : DockPanelButtonTechnologyElement {
		public DockPanelTabButtonTechnologyElement(DockPanelTechnologyElement parent, DockPanelElementInfo elementInfo)
			: base(parent, elementInfo) {
			// Records the index at construction time with a remote call, so later moves can be
			// compared against it.
			SavedIndex = Index;
		}
		public override bool Equals(IUITechnologyElement element) {
			// Any element that is not a tab button is unequal, and matching base equality alone is
			// not enough.
			if (element is DockPanelTabButtonTechnologyElement) {
				bool result = base.Equals(element);
				if (result)
					return this.ElementInfo.TabButtonPanelId == (element as DockPanelTabButtonTechnologyElement).ElementInfo.TabButtonPanelId;
			}
			return false;
		}
		public int SavedIndex { get; set; }
		public override string ClassName {
			get {
				return "DockPanelTabButton";
			}
		}
		public int Index {
			get {
				// Each read makes a new remote call for the panel's current dock info.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelCurrentDockInfo(WindowHandle, ElementInfo.TabButtonPanelId).Index;
			}
		}
		public string DockStyle {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelCurrentDockInfo(WindowHandle, ElementInfo.TabButtonPanelId).DockingStyleAsString;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch (propertyName) { 
				case "Index": return Index;
				case "DockStyle": return DockStyle;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}
}
