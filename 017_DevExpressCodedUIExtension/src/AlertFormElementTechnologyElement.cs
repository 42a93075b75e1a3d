/*
 * Describes one part of an alert form, such as its body, caption, text or a button, as an element
 * with no window of its own. It is addressed by its element type and name inside the parent form's
 * window. Name, class name and control type all follow from the element type. The rectangle and
 * text are fetched over IPC, and the text is cached after the first read.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System.Drawing;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AlertFormElementTechnologyElement : NotControlBasedTechnologyElement {
		protected AlertFormElements elementTypeInternal;
		protected  string controlTypeNameInternal;
		protected string textInternal;
		public AlertFormElementTechnologyElement(AlertFormTechnologyElement parent, string name, AlertFormElements elementType)
			: base(parent) {
			// Only Body keeps the passed name; every other type is named after its enum value, so
			// a Caption element is always named "Caption".
			if (elementType == AlertFormElements.Body)
				nameInternal = name;
			else
				nameInternal = elementType.ToString();
			// A Caption or Text element whose passed name differs from the type name keeps that
			// name as known text, so Text needs no remote call. A name equal to the type name
			// leaves textInternal null.
			if (elementType == AlertFormElements.Caption || elementType == AlertFormElements.Text)
				if (name != elementType.ToString())
					textInternal = name;
			elementTypeInternal = elementType;
		}
		public AlertFormElements ElementType { get { return elementTypeInternal; } }
		public override string ControlTypeName {
			get {
				// Body counts as a Button together with the three button kinds. Caption and Text
				// map to Text, and every other value, None included, maps to Custom.
				switch (ElementType) { 
					case AlertFormElements.Body:
					case AlertFormElements.ContentButton:
					case AlertFormElements.CaptionButton:
					case AlertFormElements.HotTrackedButton:
						return TestControlsHelper.DXControlTypes.Button;
					case AlertFormElements.Caption:
					case AlertFormElements.Text:
						return TestControlsHelper.DXControlTypes.Text;
					default:
						return TestControlsHelper.DXControlTypes.Custom;
				}
			}
		}
		public override string ClassName {
			get {
				return ElementType.ToString();
			}
		}
		protected override string GetName() {
			return nameInternal;
		}
		public override string ElementRectangleAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAlertFormElementRectangle(WindowHandle, this.ElementType, Name);
			}
		}
		public override string Text {
			get {
				// On first read the text is resolved by hit-testing the centre of the element's
				// rectangle. For example, a rectangle of (10,20,100,40) gives the point (60,40).
				// If the element found there has the same type, its caption text is cached;
				// otherwise Name is cached.
				if (textInternal == null) {
					string rectStr = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAlertFormElementRectangle(WindowHandle, ElementType, Name);
					Rectangle r = rectStr.ConvertFromString<Rectangle>();
					string captionText;
					var elementType = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAlertFormElementFromPoint(WindowHandle, r.X + r.Width / 2, r.Y + r.Height / 2, out captionText);
					if (elementType == ElementType)
						textInternal = captionText;
					else
						textInternal = Name;
				}
				return textInternal;
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override object GetPropertyValue(string propertyName) {
			// Routes "Text" through the cached Text property; every other property goes to the
			// base.
			if (propertyName == "Text") return Text;
			return base.GetPropertyValue(propertyName);
		}
	}
}
