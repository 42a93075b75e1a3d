/*
 * Represents one row edge of a vertical or property grid. It marks its element info as RowEdge and
 * shows its class name as its friendly name. Its class and control type names switch to the
 * property-grid variants when its parent is a property grid element.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridRowEdgeTechnologyElement : VerticalGridRowChildBaseTechnologyElement {
		/// <summary>
		/// The grid's hit test uses the first constructor and passes the element info it found; a
		/// row's GetChildren uses the second and passes the searched name.
		/// </summary>
		public VerticalGridRowEdgeTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridRowEdgeTechnologyElement(VerticalGridRowTechnologyElement parent, string name) : base(parent, name) { }
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.RowEdge;
		}
		protected override string GetFriendlyName() {
			// This overrides the base, which would return the row's friendly name, so edges are
			// shown by their class name.
			return ClassName;
		}
		public override string ControlTypeName {
			get {
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridRowEdge : TestControlsHelper.DXControlTypes.VerticalGridRowEdge;
			}
		}
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridRowEdge : TestControlsHelper.DXClassNames.VerticalGridRowEdge; }
		}
	}
}
