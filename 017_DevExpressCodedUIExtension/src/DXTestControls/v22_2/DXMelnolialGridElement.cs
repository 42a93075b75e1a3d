using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	/// <summary>
	/// Base for melnolial grid rows and cells; caches the owning grid and row taken from the
	/// constructor argument or, when absent, from the parent control.
	/// </summary>
	public abstract class DXMelnolialGridElement : DXTestControl {
		protected DXMelnolialGrid melnolialGridInternal;
		protected DXMelnolialGridRow melnolialGridRowInternal;
		public DXMelnolialGridElement()
			: this((UITestControl)null) {
		}
		public DXMelnolialGridElement(UITestControl testControl)
			: base(testControl) {
			if (testControl is DXMelnolialGrid) {
				melnolialGridInternal = testControl as DXMelnolialGrid;
			}
			// A row passed as parent also supplies the grid, so a cell built from a row knows
			// both.
			if (testControl is DXMelnolialGridRow) {
				melnolialGridRowInternal = testControl as DXMelnolialGridRow;
				melnolialGridInternal = (testControl as DXMelnolialGridRow).MelnolialGrid;
			}
		}
		public class PropertyNames : DXTestControl.PropertyNames {		}
		#region Properties
		public DXMelnolialGrid MelnolialGrid {
			get {
				// The parent lookup is cached only once it succeeds; a null result is looked up
				// again on the next call.
				if (melnolialGridInternal == null) {
					melnolialGridInternal = GetParentDXTestControl() as DXMelnolialGrid;
				}
				return melnolialGridInternal;
			}
		}
		public DXMelnolialGridRow MelnolialGridRow {
			get {
				if (melnolialGridRowInternal == null) {
					melnolialGridRowInternal = GetParentDXTestControl() as DXMelnolialGridRow;
				}
				return melnolialGridRowInternal;
			}
		}
		#endregion
	}
}
