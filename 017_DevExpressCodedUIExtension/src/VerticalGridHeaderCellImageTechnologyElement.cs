/*
 * Represents an image inside a row header cell of a vertical grid or property grid. It is
 * identified by row name and caption index, and names have the form "Row[Index]N". When built from
 * element info, a parent header cell is made from the row name and caption, so Parent needs no
 * remote lookup.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	[ComVisible(true)]
	public class VerticalGridHeaderCellImageTechnologyElement : VerticalGridElementBaseTechnologyElement {
		public VerticalGridHeaderCellImageTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) {
			// The parent info is a new object holding only the type, row name and caption. Any
			// other fields of the incoming info are not carried over to it.
			VerticalGridElementInfo headerCellElementInfo = new VerticalGridElementInfo();
			headerCellElementInfo.ElementType = VerticalGridElements.HeaderCell;
			headerCellElementInfo.RowName = elementInfo.RowName;
			headerCellElementInfo.RowCaption = elementInfo.RowCaption;
			parentInternal = new VerticalGridHeaderCellTechnologyElement(verticalGrid, headerCellElementInfo);
		}
		public VerticalGridHeaderCellImageTechnologyElement(VerticalGridHeaderCellTechnologyElement parent, string name) : base(parent, name) { }
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			// Parses the GetName format: "Name[Index]1" gives RowName "Name" from the text before
			// the marker and CaptionIndex 1 from the text after it.
			elementInfo.RowName = Utilities.GetStringBetweenTwoSubstrings(name, null, "[Index]");
			string imageIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[Index]", null);
			elementInfo.CaptionIndex = CodedUIUtils.ConvertFromString<int>(imageIndex);
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.HeaderCellImage;
		}
		public override string ControlTypeName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridHeaderCellImage;
				return TestControlsHelper.DXControlTypes.VerticalGridHeaderCellImage;
			}
		}
		protected override string GetName() {
			// This is the inverse of FillElementInfoFromName, so a row "Name" with caption index 1
			// becomes "Name[Index]1".
			return ElementInfo.RowName + "[Index]" + ElementInfo.CaptionIndex;
		}
		protected override string GetFriendlyName() {
			// The friendly name is the class name, so all header images of one kind of grid share
			// it. Tests must use Name to tell them apart.
			return ClassName;
		}
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridHeaderCellImage";
				return "VerticalGridHeaderCellImage";
			}
		}
	}
}
