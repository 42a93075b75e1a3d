/*
 * Presents the separator between editors of a multi-editor row in a vertical grid or property grid
 * as a Coded UI element. Its name holds the row name, a record index and a separator index, and
 * FillElementInfoFromName turns that name back into element info, so the two formats must stay
 * matched. Style and text come from VariableInfo.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridMultiEditorCellSeparatorTechnologyElement : VerticalGridRowChildBaseTechnologyElement {
		public VerticalGridMultiEditorCellSeparatorTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridMultiEditorCellSeparatorTechnologyElement(VerticalGridRowTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// After the base class fills its part, the record index is read between "[RecordIndex]"
		/// and "[Index]", and the separator index is read after "[Index]"; both are then converted
		/// to int.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			base.FillElementInfoFromName(name, ref elementInfo);
			string recordIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[RecordIndex]", "[Index]");
			string separatorIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[Index]", null);
			elementInfo.RecordIndex = CodedUIUtils.ConvertFromString<int>(recordIndex);
			elementInfo.SeparatorIndex = CodedUIUtils.ConvertFromString<int>(separatorIndex);
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.MultiEditorCellSeparator;
		}
		public override string ControlTypeName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridMultiEditorCellSeparator : TestControlsHelper.DXControlTypes.VerticalGridMultiEditorCellSeparator; }
		}
		protected override string GetName() {
			// For example, row "price", record 2 and separator 1 give
			// "price[RecordIndex]2[Index]1", which FillElementInfoFromName parses back.
			return ElementInfo.RowName + "[RecordIndex]" + ElementInfo.RecordIndex + "[Index]" + ElementInfo.SeparatorIndex;
		}
		protected override string GetFriendlyName() {
			// The friendly name is the class name, so every separator in the same kind of grid
			// shows the same friendly name.
			return ClassName;
		}
		public override string Text { get { return VariableInfo.DisplayText; } }
		public string SeparatorStyle { get { return VariableInfo.Style; } }
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridMultiEditorCellSeparator : TestControlsHelper.DXClassNames.VerticalGridMultiEditorCellSeparator; }
		}
		/// <summary>
		/// Style and Text are answered here; any other property name goes to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case TestControlsHelper.DXValues.Style: return SeparatorStyle;
				case TestControlsHelper.DXValues.Text: return Text;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
