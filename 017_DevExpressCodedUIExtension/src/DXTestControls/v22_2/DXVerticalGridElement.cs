/*
 * Base of the test controls that live in a vertical grid: it keeps the grid and, for a row, the
 * row itself, taking them from the wrapped control or, later, from the parent test control.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public abstract class DXVerticalGridElement : DXTestControl {
		protected DXVerticalGrid verticalGridInternal;
		protected DXVerticalGridRow verticalGridRowInternal;
		public DXVerticalGridElement()
			: this((UITestControl)null) {
		}
		public DXVerticalGridElement(UITestControl testControl)
			: base(testControl) {
			// A grid control gives the grid; a row control gives itself as the row and its
			// VerticalGrid as the grid.
			if (testControl is DXVerticalGrid) {
				verticalGridInternal = testControl as DXVerticalGrid;
			}
			if (testControl is DXVerticalGridRow) {
				verticalGridRowInternal = testControl as DXVerticalGridRow;
				verticalGridInternal = (testControl as DXVerticalGridRow).VerticalGrid;
			}
		}
		public class PropertyNames : DXTestControl.PropertyNames {		}
		#region Properties
		public DXVerticalGrid VerticalGrid {
			get {
				// Looked up on first use; a parent of another type leaves it null, so it is looked
				// up again next time.
				if (verticalGridInternal == null) {
					verticalGridInternal = GetParentDXTestControl() as DXVerticalGrid;
				}
				return verticalGridInternal;
			}
		}
		public DXVerticalGridRow VerticalGridRow {
			get {
				if (verticalGridRowInternal == null) {
					verticalGridRowInternal = GetParentDXTestControl() as DXVerticalGridRow;
				}
				return verticalGridRowInternal;
			}
		}
		#endregion
	}
}
