/*
 * Common base for pivot grid parts such as cells, field headers and field values, giving each one
 * a PivotGrid reference. The grid is cached when the control passed to the constructor is itself a
 * DXPivotGrid. Otherwise it is resolved once from the element's technology element, and it stays
 * null, to be retried on the next read, if that element is not a pivot grid element.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public abstract class DXPivotGridElement : DXTestControl {
        protected DXPivotGrid pivotGridInternal;
        public DXPivotGridElement() : this((UITestControl)null) { }
        public DXPivotGridElement(UITestControl testControl) : base(testControl) {
            if(testControl is DXPivotGrid)
                pivotGridInternal = testControl as DXPivotGrid;
        }
        public DXPivotGrid PivotGrid {
            get {
                if(pivotGridInternal == null) {
                    var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotGridElementBaseTechnologyElement;
                    if(element != null)
                        pivotGridInternal = FromDXTechnologyElement<DXPivotGrid>(element.PivotGrid);
                }
                return pivotGridInternal;
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames { }
    }
}
