/*
 * Represents a band edge of a vertical grid or a property grid. It reports grid-specific type and
 * class names, chosen by checking whether its parent belongs to a property grid. It takes its name
 * from the parent.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	[ComVisible(true)]
	public class VerticalGridBandEdgeTechnologyElement : VerticalGridElementBaseTechnologyElement {
		public VerticalGridBandEdgeTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridBandEdgeTechnologyElement(VerticalGridTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// The search name is stored as the row name, but GetName returns the parent's name instead
		/// of reading it back.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.BandEdge;
		}
		public override string ControlTypeName {
			get {
				// The property grid check runs on Parent, which may resolve the parent on first
				// use.
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridBandEdge;
				return TestControlsHelper.DXControlTypes.VerticalGridBandEdge;
			}
		}
		protected override string GetName() {
			return Parent.Name;
		}
		protected override string GetFriendlyName() {
			// The friendly name is the class name, so every band edge in one kind of grid shares
			// the same friendly name.
			return ClassName;
		}
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridBandEdge";
				return "VerticalGridBandEdge";
			}
		}
	}
}
