/*
 * Represents a pivot grid field header, searched under the grid by field name, with the class name
 * PivotGridFieldHeader and the level "1". Its area, its index within the area and a string form of
 * its position are read and written as named properties through GetProperty and SetProperty, keyed
 * by the constants in PropertyNames.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPivotGridFieldHeader : DXPivotGridElement {
        protected string fieldNameInternal;
        public DXPivotGridFieldHeader() : this((UITestControl)null) { }
        public DXPivotGridFieldHeader(UITestControl testControl) : base(testControl) { }
        public DXPivotGridFieldHeader(DXPivotGrid pivotGrid, string fieldName) : base(pivotGrid) {
            // The other constructors leave this null, and FieldName then falls back to the Name
            // search condition.
            fieldNameInternal = fieldName;
            string uiClassName = "PivotGridFieldHeader";
            string uiName = fieldName;
            SearchProperties.Add(UITestControl.PropertyNames.Name, uiName);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, uiClassName);
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public string FieldName {
            get {
                // Fills the cache from the Name condition, which the field constructor set to the
                // field name itself.
                if(fieldNameInternal == null)
                    fieldNameInternal = SearchProperties[UITestControl.PropertyNames.Name];
                return fieldNameInternal;
            }
        }
        /// <summary>
        /// Hidden from IntelliSense by EditorBrowsableState.Never, but still usable for get and
        /// set.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string FieldPositionAsString {
            get {
                return (string)GetProperty(PropertyNames.FieldPositionAsString);
            }
            set {
                SetProperty(PropertyNames.FieldPositionAsString, value);
            }
        }
        public virtual PivotAreaType Area {
            // The cast needs the returned object to be a boxed PivotAreaType; a null result throws
            // NullReferenceException on unboxing.
            get { return (PivotAreaType)GetProperty(PropertyNames.Area); }
            set { SetProperty(PropertyNames.Area, value); }
        }
        public virtual int AreaIndex {
            // Same unboxing rule: the property must come back as a boxed int.
            get { return (int)GetProperty(PropertyNames.AreaIndex); }
            set { SetProperty(PropertyNames.AreaIndex, value); }
        }
        public override string Text {
            get {
                return base.Text;
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string AreaIndex = "AreaIndex";
            public const string Area = "Area";
            public const string FilterString = "FilterString";
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public const string FieldPositionAsString = "FieldPositionAsString";
            public const string Text = "Text";
        }
    }
}
