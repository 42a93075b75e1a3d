/*
 * Wraps a pivot grid control for UI tests. Row and column counts are read by their property keys
 * through GetProperty. The active editor, the focused cell and cell values and text go through the
 * PivotGridControlTechnologyElement read from the UITechnologyElement property. When that property
 * is not a pivot grid element, the getters return null and the focus setter does nothing. GetCell,
 * GetFieldHeader and GetFieldValueItem only build wrapper objects from their arguments and this
 * grid; they make no lookups here.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using System.Drawing;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPivotGrid: DXTestControl {
        /// <summary>
        /// Hides the base key list and adds the two count keys, which RowCount and ColumnCount pass
        /// to GetProperty.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string RowCount = "RowCount";
            public const string ColumnCount = "ColumnCount";
        }
        public DXPivotGrid() : this(null) { }
        public DXPivotGrid(UITestControl testControl) : base(testControl) { }

        public DXPivotGrid(UITestControl parent, string name, string className, int hierarchyLevel)
          : base(parent, name, className, hierarchyLevel) { }

        public int RowCount {
            get {
                // The unboxing cast needs the property to hold a boxed int; a null or differently
                // typed result throws instead of giving 0.
                return (int)GetProperty(PropertyNames.RowCount);
            }
        }
        public int ColumnCount {
            get {
                return (int)GetProperty(PropertyNames.ColumnCount);
            }
        }
        public DXTestControl ActiveEditor {
            get {
                // The as-cast gives null for any other element type, so a control that is not a
                // pivot grid leads to the final return null rather than an exception.
                PivotGridControlTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PivotGridControlTechnologyElement;
                if(element != null) {
                    DXTechnologyElement editorElement = element.ActiveEditor;
                    // The editor wrapper is created with this grid as its parent.
                    if(editorElement != null) return FromDXTechnologyElement<DXTestControl>(editorElement, this);
                }
                return null;
            }
        }
        public DXPivotGridCell FocusedCell {
            get {
                PivotGridControlTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PivotGridControlTechnologyElement;
                if(element != null) {
                    // The position stores the column in X and the row in Y, which matches
                    // GetCell's argument order; for example, Point(3, 1) gives the cell in column
                    // 3, row 1.
                    Point pos = element.FocusedCellPosition;
                    return GetCell(pos.X, pos.Y);
                }
                return null;
            }
            set {
                PivotGridControlTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PivotGridControlTechnologyElement;
                if(element != null) {
                    // Packs the cell back in the same X = column, Y = row order that the getter
                    // unpacks.
                    element.FocusedCellPosition = new Point(value.ColumnIndex, value.RowIndex);
                }
            }
        }
        /// <summary>
        /// Column comes first and row second here, and in GetCellValue and GetCellText too.
        /// </summary>
        public DXPivotGridCell GetCell(int columnIndex, int rowIndex) {
            return new DXPivotGridCell(this, columnIndex, rowIndex);
        }
        public DXPivotGridFieldHeader GetFieldHeader(string fieldName) {
            return new DXPivotGridFieldHeader(this, fieldName);
        }
        public DXPivotGridFieldValue GetFieldValueItem(string fieldName, int lastLevelIndex) {
            return new DXPivotGridFieldValue(this, fieldName, lastLevelIndex);
        }
        /// <summary>
        /// Finds a field value by its kind, not by field name and last-level index.
        /// </summary>
        public DXPivotGridFieldValue GetFieldValueItem(PivotGridFieldValueType type) {
            return new DXPivotGridFieldValue(this, type);
        }
        /// <summary>
        /// A null result can mean a null cell value or a missing pivot grid element; the caller
        /// cannot tell which.
        /// </summary>
        public object GetCellValue(int columnIndex, int rowIndex) {
            PivotGridControlTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PivotGridControlTechnologyElement;
            if(element != null) {
                return element.GetCellValue(columnIndex, rowIndex);
            }
            return null;
        }
        public string GetCellText(int columnIndex, int rowIndex) {
            PivotGridControlTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PivotGridControlTechnologyElement;
            if(element != null) {
                return element.GetCellText(columnIndex, rowIndex);
            }
            return null;
        }
    }
}
