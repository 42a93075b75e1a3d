namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	/// <summary>
	/// Category row; the type and class name switch to PropertyGrid variants when the parent is a
	/// property grid or one of its rows.
	/// </summary>
	[ComVisible(true)]
	public class MelnolialGridCategoryRowTechnologyElement : MelnolialGridRowTechnologyElement {
		public MelnolialGridCategoryRowTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) { }
		public MelnolialGridCategoryRowTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, string name) : base(melnolialGrid, name) { }
		public override void FillElementInfoFromName(string name, ref MelnolialGridElementInfo elementInfo) {
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref MelnolialGridElementInfo elementInfo) {
			elementInfo.ElementType = MelnolialGridElements.CategoryRow;
		}
		public override string ControlTypeName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridCategoryRow;
				return TestControlsHelper.DXControlTypes.MelnolialGridCategoryRow;
			}
		}
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridCategoryRow";
				return "MelnolialGridCategoryRow";
			}
		}
	}
}
