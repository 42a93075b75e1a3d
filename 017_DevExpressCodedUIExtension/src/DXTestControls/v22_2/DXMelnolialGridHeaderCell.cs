using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.PropertyProviders;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	/// <summary>
	/// Header cell search criteria; the class name follows the root control type, as for data
	/// cells.
	/// </summary>
	public class DXMelnolialGridHeaderCell : DXMelnolialGridElement {
		public DXMelnolialGridHeaderCell()
			: this((UITestControl)null) {
		}
		public DXMelnolialGridHeaderCell(UITestControl testControl)
			: base(testControl) { }
		public DXMelnolialGridHeaderCell(DXMelnolialGridRow melnolialGridRow, string rowCaption)
			: base(melnolialGridRow) {
			DXTechnologyElement rootElement = UIElementFactory.GetUIElement(melnolialGridRow.WindowHandle);
			string rootControlType = rootElement.ControlTypeName;
			string className = (rootControlType == TestControlsHelper.DXControlTypes.MelnolialGrid)
				? "MelnolialGridHeaderCell"
				: "PropertyGridHeaderCell";
			String rowName = melnolialGridRow.Name;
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
		public DXMelnolialGridRow Row
		{
			get { return new DXMelnolialGridRow(GetParent().GetParent() as DXMelnolialGrid, this.RowName); }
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
			get { return (int)GetProperty("RowIndex"); }
		}
		public virtual int CellWidth
		{
			get { return (int)GetProperty("CellWidth"); }
		}
		#endregion
	}
}
