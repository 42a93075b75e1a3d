/*
 * Locates one value cell of a vertical grid row and reads its state by property name. The
 * constructor checks the control type of the root element behind the row's window handle. A
 * vertical grid gets cells named by row, record and cell index. Any other control type gets
 * property-grid cells named by row alone.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.PropertyProviders;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public class DXVerticalGridCell : DXVerticalGridElement {
		public DXVerticalGridCell()
			: this((UITestControl)null) {
		}
		public DXVerticalGridCell(UITestControl testControl)
			: base(testControl) { }
		/// <summary>
		/// For a VerticalGrid, row "rowPrice", record 2 and cell 0 give the Name
		/// "rowPrice[RecordIndex]2[CellIndex]0" with class "VerticalGridCell". Otherwise the Name
		/// is "rowPriceCell" with class "PropertyGridCell", and both indexes are ignored. Either
		/// way the cell is searched at hierarchy level 1 below the row.
		/// </summary>
		public DXVerticalGridCell(DXVerticalGridRow verticalGridRow, int recordIndex, int cellIndex)
			: base(verticalGridRow) {
			DXTechnologyElement rootElement = UIElementFactory.GetUIElement(verticalGridRow.WindowHandle);
			string rootControlType = rootElement.ControlTypeName;
			String rowName = verticalGridRow.Name;
			if(rootControlType == TestControlsHelper.DXControlTypes.VerticalGrid) {
				SearchProperties.Add(PropertyNames.ClassName, "VerticalGridCell");
				SearchProperties.Add(PropertyNames.Name, rowName + "[RecordIndex]" + recordIndex + "[CellIndex]" + cellIndex);
			} else {
				SearchProperties.Add(PropertyNames.ClassName, "PropertyGridCell");
				SearchProperties.Add(PropertyNames.Name, rowName + "Cell");
			}
			SearchProperties.Add("HierarchyLevel", 1.ToString());
		}
		public class PropertyNames : DXTestControl.PropertyNames {
			public const string Text = "Text";
			public const string Value = "Value";
			public const string RowName = "RowName";
			public const string CellWidth = "CellWidth";
		}		
		#region Properties
		public DXVerticalGridRow Row
		{
			// Rebuilds the row from the cell's grandparent, cast to DXVerticalGrid, and the
			// RowName read from the remote side. The result is a new locator, not the row object
			// the cell was created from.
			get { return new DXVerticalGridRow(GetParent().GetParent() as DXVerticalGrid, this.RowName); }
		}
		public string Text
		{
			get { return base.Text; }
		}
		public override object Value {
			get { return base.Value; }
			set { base.Value = value; }
		}
		public virtual string RowName
		{
			// RowName through CellWidth read remote properties with direct casts, which throw if
			// the stored type differs.
			get { return (string)GetProperty("RowName"); }
		}
		public virtual int RowIndex
		{
			get { return (int)GetProperty("RowIndex"); }
		}
		public virtual int RecordIndex
		{
			get { return (int)GetProperty("RecordIndex"); }
		}
		public virtual int CellIndex
		{
			get { return (int)GetProperty("CellIndex"); }
		}
		public virtual int CellWidth
		{
			get { return (int)GetProperty("CellWidth"); }
		}
		#endregion
	}
}
