namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	/// <summary>
	/// Expand button of a row; Expanded and Style are read through the cached VariableInfo.
	/// </summary>
	[ComVisible(true)]
	public class MelnolialGridExpandButtonTechnologyElement : MelnolialGridRowChildBaseTechnologyElement {
		public MelnolialGridExpandButtonTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) { }
		public MelnolialGridExpandButtonTechnologyElement(MelnolialGridRowTechnologyElement melnolialGridRow, string name) : base(melnolialGridRow, name) { }
		public override void SetElementType(ref MelnolialGridElementInfo elementInfo) {
			elementInfo.ElementType = MelnolialGridElements.ExpandButton;
		}
		public override string ControlTypeName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridExpandButton;
				return TestControlsHelper.DXControlTypes.MelnolialGridExpandButton;
			}
		}
		public bool Expanded { get { return VariableInfo.Expanded; } }
		public string TreeButtonStyle { get { return VariableInfo.Style; } }
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridExpandButton";
				return "MelnolialGridExpandButton";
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
