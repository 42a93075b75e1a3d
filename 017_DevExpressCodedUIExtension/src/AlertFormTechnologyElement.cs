/*
 * Represents an alert form window as a window-backed element whose children are the form's parts,
 * built as AlertFormElementTechnologyElement objects. Hit testing asks the remote side which part
 * lies under a point. A search maps the requested class name to a part type. When neither finds a
 * part, control falls back to this element or to the base search.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using IpcClient.TestRemoteObjects;
using System.Runtime.InteropServices;
using System;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AlertFormTechnologyElement : DXTechnologyElement {
		public AlertFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The screen point is made relative to the window before the remote hit test.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			string text; AlertFormElements alertFormElement = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAlertFormElementFromPoint(WindowHandle, pointX, pointY, out text);
			// None means no part lies under the point, so the form itself is returned.
			if (alertFormElement != AlertFormElements.None)
				return new AlertFormElementTechnologyElement(this, text, alertFormElement);
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// An unknown class name maps to None, and the search then falls back to the base.
			AlertFormElements elementType = GetElementTypeEnumFromString(searchProperties.ClassName.Value);
			if (elementType != AlertFormElements.None)
				return new UITechnologyElement[1] { 
					new AlertFormElementTechnologyElement(this, searchProperties.Name.Value, elementType) };
			return base.GetChildren(searchProperties);
		}
		/// <summary>
		/// Compares the string against the ToString of six enum values; any other string, null
		/// included, yields None.
		/// </summary>
		protected AlertFormElements GetElementTypeEnumFromString(string value) {
			if (value == AlertFormElements.Body.ToString()) return AlertFormElements.Body;
			if (value == AlertFormElements.CaptionButton.ToString()) return AlertFormElements.CaptionButton;
			if (value == AlertFormElements.ContentButton.ToString()) return AlertFormElements.ContentButton;
			if (value == AlertFormElements.HotTrackedButton.ToString()) return AlertFormElements.HotTrackedButton;
			if (value == AlertFormElements.Caption.ToString()) return AlertFormElements.Caption;
			if (value == AlertFormElements.Text.ToString()) return AlertFormElements.Text;
			return AlertFormElements.None;
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Window;
			}
		}
		protected override string GetName() {
			return ClassName;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override bool NeedToBeFoundAgain() {
			return false;
		}
	}
}
