/*
 * Declares plain enumerations for sort order, fixed side, grid selection mode, hotkey prefix,
 * alignment, orientation, pivot areas, pivot field value kinds, text trimming and word wrap.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Members have no explicit values, so each is numbered by position from zero. For example,
    /// Ascending is 1 and Descending is 2.
    /// </summary>
    public enum ColumnSortOrder {None, Ascending, Descending }
    public enum FixedStyle { None, Left, Right }
    public enum GridMultiSelectMode {RowSelect, CellSelect, CheckBoxRowSelect}
    public enum HKeyPrefix { Default, None, Show, Hide }
    public enum HorzAlignment { Default, Near, Center, Far}
    public enum OrientationKind { Undefined, Vertical, Horizontal }
    public enum PivotAreaType { RowArea, ColumnArea, FilterArea, DataArea}
    public enum PivotGridFieldValueType { Unknown, Value, RowGrandTotal, ColumnGrandTotal }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, NoWrap, Wrap }
}
