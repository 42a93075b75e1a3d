/*
 * Element for the value edge of a record, in a vertical grid or, when its parent is a property
 * grid control, in a property grid. That test chooses both its class name and its control type
 * name. It reports its parent's name as its name and its class name as its friendly name.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridRecordValueEdgeTechnologyElement : VerticalGridElementBaseTechnologyElement {
		public VerticalGridRecordValueEdgeTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridRecordValueEdgeTechnologyElement(VerticalGridTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// A name fills only RowName; SetElementType marks the info as RecordValueEdge.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.RecordValueEdge;
		}
		public override string ControlTypeName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridRecordValueEdge : TestControlsHelper.DXControlTypes.VerticalGridRecordValueEdge; }
		}
		/// <summary>
		/// The edge carries no name of its own, so every edge under one parent gives that parent's
		/// name.
		/// </summary>
		protected override string GetName() {
			return Parent.Name;
		}
		protected override string GetFriendlyName() {
			return ClassName;
		}
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridRecordValueEdge : TestControlsHelper.DXClassNames.VerticalGridRecordValueEdge; }
		}
	}
}
