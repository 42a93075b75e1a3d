/*
 * Represents a field value cell of a pivot grid: either a value of a named field, or a column or
 * row grand total. The field constructor asks the remote pivot grid methods, through
 * IpcConnectionHelper, for the minimum last-level index of the requested value. It builds the
 * search name from that answer, so the cached LastLevelIndex is the grid's answer and not the
 * argument. The grand-total constructor uses the converted type as its name instead. Type,
 * FieldName and LastLevelIndex are cached where the constructor knows them, and are otherwise read
 * on first use from the search name or the element's PivotFieldValueTechnologyElement.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPivotGridFieldValue : DXPivotGridElement {
        protected PivotGridFieldValueType typeInternal;
        protected string fieldNameInternal;
        protected int? lastLevelIndexInternal;
        public DXPivotGridFieldValue() : this((UITestControl)null) { }
        public DXPivotGridFieldValue(UITestControl testControl) : base(testControl) {
        }
        public DXPivotGridFieldValue(DXPivotGrid pivotGrid, string fieldName, int lastLevelIndex) : base(pivotGrid) {
            // Reads the grid's window handle, which the remote call uses to find the grid.
            IntPtr handle = (IntPtr)pivotGrid.GetProperty("WindowHandle");
            int elementLastLevelIndex = IpcConnectionHelper.GetRemoteObject(handle).PivotGridMethods.GetPivotFieldValueMinLastLevelIndex(handle, new PivotGridElementInfo() { ElementType = PivotGridElements.FieldValue, FieldName = fieldName, FieldValueLastLevelIndex = lastLevelIndex });
            // Example: field "Year" with lastLevelIndex 7 and a remote answer of 4 gives the name
            // "[Field]Year[LastLevelIndex]4", and LastLevelIndex later returns 4, not 7.
            string uiName = "[Field]" + fieldName + "[LastLevelIndex]" + elementLastLevelIndex;
            this.typeInternal = PivotGridFieldValueType.Value;
            this.fieldNameInternal = fieldName;
            this.lastLevelIndexInternal = elementLastLevelIndex;
            SearchProperties.Add(UITestControl.PropertyNames.Name, uiName);
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, "PivotGridFieldValue");
            SearchProperties.Add("HierarchyLevel", "1");
        }
        /// <summary>
        /// Only the type is stored. fieldNameInternal and lastLevelIndexInternal stay unset, so
        /// FieldName is null for totals and LastLevelIndex depends on the technology element.
        /// </summary>
        public DXPivotGridFieldValue(DXPivotGrid pivotGrid, PivotGridFieldValueType type) : base(pivotGrid) {
            typeInternal = type;
            SearchProperties.Add(UITestControl.PropertyNames.Name, CodedUIUtils.ConvertToString(type));
            SearchProperties.Add(UITestControl.PropertyNames.ClassName, "PivotGridFieldValue");
            SearchProperties.Add("HierarchyLevel", "1");
        }
        public PivotGridFieldValueType Type {
            get {
                // Only a stored Value type is rechecked: the Name condition is converted to
                // PivotFieldValueType, and a column or row grand total there replaces the stored
                // type. Any other stored type is returned as it is.
                if(typeInternal == PivotGridFieldValueType.Value) {
                    if(CodedUIUtils.ConvertFromString<PivotFieldValueType>(SearchProperties[UITestControl.PropertyNames.Name]) == PivotFieldValueType.ColumnGrandTotal)
                        typeInternal = PivotGridFieldValueType.ColumnGrandTotal;
                    else if(CodedUIUtils.ConvertFromString<PivotFieldValueType>(SearchProperties[UITestControl.PropertyNames.Name]) == PivotFieldValueType.RowGrandTotal)
                        typeInternal = PivotGridFieldValueType.RowGrandTotal;
                    else
                        typeInternal = PivotGridFieldValueType.Value;
                }
                return typeInternal;
            }
        }
        public string FieldName {
            get {
                // Field names are looked up only for plain values; grand totals keep null.
                if(fieldNameInternal == null && Type == PivotGridFieldValueType.Value) {
                    var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotFieldValueTechnologyElement;
                    if(element != null)
                        fieldNameInternal = element.ElementInfo.FieldName;
                }
                return fieldNameInternal;
            }
        }
        public int LastLevelIndex {
            get {
                if(!lastLevelIndexInternal.HasValue) {
                    var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotFieldValueTechnologyElement;
                    if(element != null)
                        lastLevelIndexInternal = element.ElementInfo.FieldValueLastLevelIndex;
                }
                // Throws InvalidOperationException when nothing was cached and the element cannot
                // be read.
                return lastLevelIndexInternal.Value;
            }
        }
        public int FieldWidth {
            get {
                // Unboxes to int, so a null or non-int property value throws.
                return (int)GetProperty(PropertyNames.FieldWidth);
            }
            set {
                SetProperty(PropertyNames.FieldWidth, value);
            }
        }
        public virtual PivotAreaType Area {
            get {
                // Read-only here, unlike the field header's Area.
                return (PivotAreaType)GetProperty(PropertyNames.Area);
            }
        }
        public override int Level {
            get {
                // Replaces the base Level with the value read through the Level property name,
                // which must come back as a boxed int.
                return (int)GetProperty(PropertyNames.Level);
            }
        }
        public override object Value {
            get {
                return base.Value;
            }
        }
        public override string Text {
            get {
                return base.Text;
            }
        }
        public DXPivotGridFieldHeader FieldHeader {
            get {
                var element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as PivotFieldValueTechnologyElement;
                // Only plain values that have a field name get a header; grand totals and unnamed
                // values return null.
                if(element != null && element.ElementInfo.FieldValueType == PivotFieldValueType.Value && element.ElementInfo.FieldName != null)
                    return new DXPivotGridFieldHeader(this.PivotGrid, element.ElementInfo.FieldName);
                return null;
            }
        }
        /// <summary>
        /// Identifier of properties available for assertions.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// Keys for GetProperty, SetProperty and assertions on this field value.
            /// </summary>
            public const string FieldWidth = "FieldWidth";
            public const string Area = "Area";
            public const string Level = "Level";
            public const string Value = "Value";
            public const string Text = "Text";
        }
    }
}
