/*
 * Routes property writes from Coded UI test controls to the tested application over IPC. Each
 * provider exposes a static SetPropertyValue that checks the property name and, in some cases, the
 * technology element's type. It then calls the remote object for a window handle, invokes a method
 * on the element, or falls back to BasePropertyProvider. BasePropertyProvider sends the value as a
 * string together with a value type name. Names a provider does not handle are dropped without
 * effect, except in DocumentContainerButtonPropertyProvider, which forwards them to the base
 * provider.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UIControls;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.Utils.CodedUISupport.TestHandlers;
namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class BasePropertyProvider {
		/// <summary>
		/// "ValueAsString" is renamed to "Value" before sending, so both names set the same remote
		/// property. The value always travels as a string, paired with the type name that
		/// SetPropertyValueManager gives for this control.
		/// </summary>
		public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") propertyName = "Value";
			string valueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl);
			var remoteContainer = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle);
			remoteContainer.SetProperty(uiTestControl.WindowHandle, propertyName, CodedUIUtils.ConvertToString(propertyValue), valueTypeName);
		}
	}
	public class BaseFormPropertyProvider {
		/// <summary>
		/// Handles only "DockInfoAsString" on a docking form element. Every other name or element
		/// type does nothing.
		/// </summary>
		public static void SetPropertyValue(UITestControl uiTestControl, BaseFormTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(propertyName == "DockInfoAsString" && technologyElement is DockingFormTechnologyElement) {
				string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
				SetDockInfoAsString(uiTestControl, technologyElement as DockingFormTechnologyElement, valueAsString);
			}
		}
		/// <summary>
		/// The dock info is parsed from the string first. The call then goes to the MDI client
		/// whose handle is stored in the document info, not to the form's own window.
		/// </summary>
		public static void SetDockInfoAsString(UITestControl uiTestControl, DockingFormTechnologyElement technologyElement, string valueAsString) {
			MdiClientDocumentDockInfo dockInfo = MdiClientElementPropertyProvider.GetDockInfoFromString(valueAsString);
			MdiClientElementInfo docInfo = technologyElement.DocumentInfo;
			IntPtr handle = new IntPtr(docInfo.MdiClientHandle);
			IpcConnectionHelper.GetRemoteObject(handle).BarsMethods.SetMdiClientDocumentDockInfo(handle, docInfo, dockInfo);
		}
	}
	public class BarItemLinkPropertyProvider {
		/// <summary>
		/// Edit-item links are tested first and button links second. A link of neither kind is
		/// ignored.
		/// </summary>
		public static void SetPropertyValue(UITestControl uiTestControl, BarItemLinkTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(technologyElement is BarEditItemLinkTechnologyElement) {
				SetEditItemLinkPropertyValue(uiTestControl, technologyElement as BarEditItemLinkTechnologyElement, propertyName, propertyValue);
				return;
			}
			if(technologyElement is BarBaseButtonItemLinkTechnologyElement) {
				SetBaseButtonItemLinkPropertyValue(technologyElement as BarBaseButtonItemLinkTechnologyElement, propertyName, propertyValue);
				return;
			}
		}
		/// <summary>
		/// "Checked" sends the value remotely as LinkChecked. The two Perform names ignore
		/// propertyValue and call the link directly, and any other name is ignored.
		/// </summary>
		protected static void SetBaseButtonItemLinkPropertyValue(BarBaseButtonItemLinkTechnologyElement link, string propertyName, object propertyValue) {
			if(propertyName == "Checked") {
				IpcConnectionHelper.GetRemoteObject(link.WindowHandle).BarsMethods.SetLinkProperty(link.WindowHandle, link.Name, XtraBarsPropertyNames.LinkChecked, new ValueStruct(propertyValue));
			} else if(propertyName == "PerformClick") {
				link.PerformClick();
			} else if(propertyName == "PerformDblClick") {
				link.PerformDblClick();
			}
		}
		/// <summary>
		/// "Value" wraps the object as given. "ValueAsString" sends its string form plus the
		/// control's value type name so the remote side can convert it. Both set LinkEditValue, and
		/// other names are ignored.
		/// </summary>
		protected static void SetEditItemLinkPropertyValue(UITestControl uiTestControl, BarEditItemLinkTechnologyElement link, string propertyName, object propertyValue) {
			if(propertyName == "Value" || propertyName == "ValueAsString") {
				ValueStruct val = (propertyName == "Value")
					? new ValueStruct(propertyValue)
					: new ValueStruct() {
						ValueAsString = CodedUIUtils.ConvertToString(propertyValue),
						ValueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl)
					};
				IpcConnectionHelper.GetRemoteObject(link.WindowHandle).BarsMethods.SetLinkProperty(link.WindowHandle, link.Name, XtraBarsPropertyNames.LinkEditValue, val);
			}
		}
	}
	public class DocumentContainerButtonPropertyProvider {
		/// <summary>
		/// "PerformClick" moves the real mouse over the control and clicks, rather than calling a
		/// remote method. Every other name goes to BasePropertyProvider.
		/// </summary>
		public static void SetPropertyValue(UITestControl uiTestControl, DocumentContainerButtonTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(propertyName == "PerformClick") {
				Mouse.Hover(uiTestControl);
				Mouse.Click();
				return;
			}
			BasePropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
		}
	}
}
