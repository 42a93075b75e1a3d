/*
 * Builds search criteria for the header cell of a grid row. The constructor asks the live
 * application for the root control's type through the row's window handle, which picks a vertical
 * grid or property grid class name. It names the cell after the row name and the caption, and
 * limits the search to direct children. The properties read values by name from the found control.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.PropertyProviders;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	/// <summary>
	/// Header cell search criteria; the class name follows the root control type, as for data
	/// cells.
	/// </summary>
	public class DXVerticalGridHeaderCell : DXVerticalGridElement {
		public DXVerticalGridHeaderCell()
			: this((UITestControl)null) {
		}
		public DXVerticalGridHeaderCell(UITestControl testControl)
			: base(testControl) { }
		public DXVerticalGridHeaderCell(DXVerticalGridRow verticalGridRow, string rowCaption)
			: base(verticalGridRow) {
			// This call needs the grid window to exist when the header cell is constructed.
			DXTechnologyElement rootElement = UIElementFactory.GetUIElement(verticalGridRow.WindowHandle);
			string rootControlType = rootElement.ControlTypeName;
			string className = (rootControlType == TestControlsHelper.DXControlTypes.VerticalGrid)
				? "VerticalGridHeaderCell"
				: "PropertyGridHeaderCell";
			String rowName = verticalGridRow.Name;
			// For row "Name" and caption "Price" the searched name is "Name[Name]Price".
			string name = rowName + "[Name]" + rowCaption;
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, className);
			SearchProperties.Add("HierarchyLevel", 1.ToString());
		}
		public class PropertyNames : DXTestControl.PropertyNames {
			public const string RowName = "RowName";
			public const string CellWidth = "CellWidth";
		}
		#region Properties
		public DXVerticalGridRow Row
		{
			// This assumes the header cell sits two levels below the grid; otherwise the row is
			// built with a null grid.
			get { return new DXVerticalGridRow(GetParent().GetParent() as DXVerticalGrid, this.RowName); }
		}
		public string Text
		{
			get { return (string)GetProperty("Text"); }
		}
		public virtual string RowName
		{
			get { return (string)GetProperty("RowName"); }
		}
		public virtual int RowIndex
		{
			// The cast throws if the application returns null or a value that is not an int.
			get { return (int)GetProperty("RowIndex"); }
		}
		public virtual int CellWidth
		{
			get { return (int)GetProperty("CellWidth"); }
		}
		#endregion
	}
}
