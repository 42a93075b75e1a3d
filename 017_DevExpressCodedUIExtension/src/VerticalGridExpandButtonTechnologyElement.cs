/*
 * Wraps a grid row's expand button as a UI test element. It reports property-grid or vertical-grid
 * type and class names depending on its parent row, and exposes the expanded state and style by
 * property name.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	/// <summary>
	/// Expand button of a row; Expanded and Style are read through the cached VariableInfo.
	/// </summary>
	[ComVisible(true)]
	public class VerticalGridExpandButtonTechnologyElement : VerticalGridRowChildBaseTechnologyElement {
		public VerticalGridExpandButtonTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		/// <summary>
		/// No name parsing happens here: the base copies the row name from the parent row, and the
		/// inherited GetName returns the parent's name, so the button is identified by its row
		/// alone.
		/// </summary>
		public VerticalGridExpandButtonTechnologyElement(VerticalGridRowTechnologyElement verticalGridRow, string name) : base(verticalGridRow, name) { }
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.ExpandButton;
		}
		public override string ControlTypeName {
			get {
				// Parent is the row built in the constructor or passed in, so the result follows
				// that row's reported control type.
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridExpandButton;
				return TestControlsHelper.DXControlTypes.VerticalGridExpandButton;
			}
		}
		public bool Expanded { get { return VariableInfo.Expanded; } }
		public string TreeButtonStyle { get { return VariableInfo.Style; } }
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridExpandButton";
				return "VerticalGridExpandButton";
			}
		}
		protected override string GetFriendlyName() {
			return ClassName;
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Expanded":
					return Expanded;
				case "Style":
					return TreeButtonStyle;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}
}
