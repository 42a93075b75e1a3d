/*
 * A non-control element for a form's caption bar or for one of its title buttons, described by
 * FormElementInfo. Control type, name and class name follow from the element type. The rectangle
 * is fetched over IPC through a remote method chosen by the parent form's kind, and caption bars
 * compare equal by window handle.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class FormElementTechnologyElement : NotControlBasedTechnologyElement { 
		/// <summary>
		/// A public field that BaseFormTechnologyElement reads to tell caption bars from buttons.
		/// </summary>
		public FormElementInfo ElementInfo; 
		public FormElementTechnologyElement(DXTechnologyElement parent, FormElementInfo elementInfo) : base(parent) {
			ElementInfo = elementInfo; 
		} 
		public override string ControlTypeName { get { 
				switch (ElementInfo.ElementType) {
					case FormElements.CaptionBar:
						return TestControlsHelper.DXControlTypes.WindowTitleBar; 
					case FormElements.TitleButton:
						return TestControlsHelper.DXControlTypes.Button;
				}
				// Any element type other than the two above maps to Custom.
				return TestControlsHelper.DXControlTypes.Custom;
				} }
		protected override string GetName() {
			switch (ElementInfo.ElementType) {
				case FormElements.CaptionBar:
					return ClassName;
				case FormElements.TitleButton:
					// A button found by searching for Name "Close" is named "Close"; without a
					// name it takes its class name.
					return (ElementInfo.Name != null) ? ElementInfo.Name : ClassName;
			}
			return base.GetName(); 
		} 
		public override string ClassName {
			get {
				// Cached in classNameInternal on first read; for other element types it stays
				// null, so every read runs the switch again.
				if (classNameInternal == null) {
					switch (ElementInfo.ElementType) {
						case FormElements.CaptionBar:
							classNameInternal = "WindowTitleBar";
							break;
						case FormElements.TitleButton:
							classNameInternal = "WindowTitleButton";
							break;
					}
				}
				return classNameInternal;
			}
		}
		public override string ElementRectangleAsString { 
			get {
				string relativeRectangleAsString = null; 
				// XtraForm, message-box and customization-form parents share one remote call and
				// float document forms use another; any other parent gives a null rectangle.
				if(Parent is XtraFormTechnologyElement || Parent is XtraMessageBoxFormTechnologyElement || Parent is CustomizationFormTechnologyElement) { 
					relativeRectangleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).UtilsMethods.GetXtraFormElementRectangle(WindowHandle, ElementInfo);
				}
				else if(Parent is FloatDocumentFormTechnologyElement) {
					relativeRectangleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetFloatDocumentFormElementRectangle(WindowHandle, ElementInfo);
				}
				return relativeRectangleAsString;
			} 
		}			
		protected override string GetFriendlyName() {
			// A caption bar takes the form's name so that it gets a readable name.
			if (ElementInfo.ElementType == FormElements.CaptionBar) {
				return Parent.Name;
			} else {
				return Name;
			}
		}		
		/// <summary>
		/// Clicks the button named Name through the float-document-form remote call, whatever the
		/// parent's type.
		/// </summary>
		public void PerformClick() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.PerformFloatDocumentFormButtonClick(WindowHandle, Name);
		}
		/// <summary>
		/// Caption bars are equal when they have the same window handle; other pairs of form
		/// elements go to the base comparison, and any other element is never equal.
		/// </summary>
		public override bool Equals(IUITechnologyElement element) {
			if(element is FormElementTechnologyElement) {
				if(ElementInfo.ElementType == FormElements.CaptionBar && (element as FormElementTechnologyElement).ElementInfo.ElementType == FormElements.CaptionBar) {
					return WindowHandle == element.WindowHandle;
				}
				return base.Equals(element);
			}
			return false;
		}
	}
}
