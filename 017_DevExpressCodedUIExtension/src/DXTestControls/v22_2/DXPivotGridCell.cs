/*
 * Represents one data cell of a pivot grid, addressed by column and row index through the search
 * name "[Column]c[Row]r". Indexes given at construction are cached. Otherwise they, like the other
 * properties here, come from the cell's PivotCellTechnologyElement, read via the
 * UITechnologyElement property. The header and field-value properties build new wrapper controls
 * for the column, row or data field the element reports, and fall back to grand-total values when
 * a field name is missing. Those properties read the technology element again on every call, so
 * they follow the cell's current state.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPivotGridCell : DXPivotGridElement {
        /// <summary>
        /// Filled by the index constructor, or on the first successful read from the technology
        /// element.
        /// </summary>
        protected int? columnIndexInternal;
        protected int? rowIndexInternal;
        public DXPivotGridCell() : this((UITestControl)null) { }
        public DXPivotGridCell(UITestControl testControl) : base(testControl) { }
        public DXPivotGridCell(DXPivotGrid pivot, int columnIndex, int rowIndex) : base(pivot) {
            // Rejects indexes at or beyond the grid's current ColumnCount or RowCount before any
            // search properties are set; both counts are read from the grid at this point.
            if(columnIndex >= pivot.ColumnCount || rowIndex >= pivot.RowCount)
                throw new IndexOutOfRangeException();
            this.columnIndexInternal = columnIndex;
            this.rowIndexInternal = rowIndex;
            string uiClassName = "PivotGridCell";
            // For column 2 and row 5 this gives the name "[Column]2[Row]5", which becomes the Name
            // search condition for the cell.
            string uiName = "[Column]" + columnIndex + "[Row]" + rowIndex;
            SearchProperties.Add(UITestControl.PropertyNames.Name, uiName);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, uiClassName);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public override int ColumnIndex {
            get {
                // If no index was cached and the element cannot be obtained, reading Value on the
                // empty nullable throws InvalidOperationException.
                if(!columnIndexInternal.HasValue) {
                    var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                    if(element != null)
                        columnIndexInternal = element.ElementInfo.ColumnIndex;
                }
                return columnIndexInternal.Value;
            }
        }
        public int RowIndex {
            get {
                // Same lazy rule as ColumnIndex, but reads RowIndex from the element info.
                if(!rowIndexInternal.HasValue) {
                    var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                    if(element != null)
                        rowIndexInternal = element.ElementInfo.RowIndex;
                }
                return rowIndexInternal.Value;
            }
        }
        public new string Text {
            get {
                return base.Text;
            }
        }
        public override object Value {
            get {
                return base.Value;
            }
        }
        /// <summary>
        /// Returns null when the cell has no active editor; otherwise it wraps the editor's
        /// technology element as a generic DXTestControl, passing this cell along.
        /// </summary>
        public DXTestControl ActiveEditor {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null) {
                    DXTechnologyElement editor = element.ActiveEditor;
                    if(editor != null) {
                        return DXTestControl.FromDXTechnologyElement<DXTestControl>(editor, this);
                    }
                }
                return null;
            }
        }
        public DXPivotGridFieldHeader ColumnFieldHeader {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                // A new header wrapper is returned only when the element names a column field; a
                // cell with no column field gives null.
                if(element != null && element.ElementInfo.ColumnFieldName != null)
                    return new DXPivotGridFieldHeader(this.PivotGrid, element.ElementInfo.ColumnFieldName);
                return null;
            }
        }
        public DXPivotGridFieldHeader RowFieldHeader {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null && element.ElementInfo.RowFieldName != null)
                    return new DXPivotGridFieldHeader(this.PivotGrid, element.ElementInfo.RowFieldName);
                return null;
            }
        }
        public DXPivotGridFieldHeader DataFieldHeader {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null && element.ElementInfo.DataFieldName != null)
                    return new DXPivotGridFieldHeader(this.PivotGrid, element.ElementInfo.DataFieldName);
                return null;
            }
        }
        /// <summary>
        /// With a column field, this targets the field value at this cell's column index; without
        /// one, it targets the column grand total. The result is null only if the element cannot be
        /// read.
        /// </summary>
        public DXPivotGridFieldValue ColumnFieldValueItem {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null) {
                    if(element.ElementInfo.ColumnFieldName != null)
                        return new DXPivotGridFieldValue(this.PivotGrid, element.ElementInfo.ColumnFieldName, element.ElementInfo.ColumnIndex);
                    else return new DXPivotGridFieldValue(this.PivotGrid, PivotGridFieldValueType.ColumnGrandTotal);
                }
                return null;
            }
        }
        public DXPivotGridFieldValue RowFieldValueItem {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null && element is PivotCellTechnologyElement) {
                    if(element.ElementInfo.RowFieldName != null)
                        return new DXPivotGridFieldValue(this.PivotGrid, element.ElementInfo.RowFieldName, element.ElementInfo.RowIndex);
                    else return new DXPivotGridFieldValue(this.PivotGrid, PivotGridFieldValueType.RowGrandTotal);
                }
                return null;
            }
        }
        /// <summary>
        /// The data field value is located by the cell's column index, and a missing data field
        /// name falls back to the column grand total, the same fallback that ColumnFieldValueItem
        /// uses.
        /// </summary>
        public DXPivotGridFieldValue DataFieldValueItem {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
                if(element != null && element is PivotCellTechnologyElement) {
                    if(element.ElementInfo.DataFieldName != null)
                        return new DXPivotGridFieldValue(this.PivotGrid, element.ElementInfo.DataFieldName, element.ElementInfo.ColumnIndex);
                    else return new DXPivotGridFieldValue(this.PivotGrid, PivotGridFieldValueType.ColumnGrandTotal);
                }
                return null;
            }
        }
        /// <summary>
        /// Focuses through the technology element without calling the base method, and does nothing
        /// when the element cannot be obtained.
        /// </summary>
        public override void SetFocus() {
            var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotCellTechnologyElement;
            if(element != null)
                element.Focus();
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// Keys for assertions on the cell's display text and value.
            /// </summary>
            public const string Text = "Text";
            public const string Value = "Value";
        }
    }
}
