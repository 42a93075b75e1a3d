/*
 * Defines a category row of a vertical grid or a property grid as a test element. Both
 * constructors pass straight to the row base class. The name becomes the row name, and the element
 * type is set to CategoryRow. ControlTypeName and ClassName pick the property-grid variant
 * whenever IsPropertyGridControlElement holds for Parent.
 */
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
	public class VerticalGridCategoryRowTechnologyElement : VerticalGridRowTechnologyElement {
		public VerticalGridCategoryRowTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridCategoryRowTechnologyElement(VerticalGridTechnologyElement verticalGrid, string name) : base(verticalGrid, name) { }
		/// <summary>
		/// The whole name is stored as the row name, and no markers in it are parsed.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.CategoryRow;
		}
		public override string ControlTypeName {
			get {
				// Both properties run the same Parent check, so the type name and the class name
				// always name the same grid kind.
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridCategoryRow;
				return TestControlsHelper.DXControlTypes.VerticalGridCategoryRow;
			}
		}
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridCategoryRow";
				return "VerticalGridCategoryRow";
			}
		}
	}
}
