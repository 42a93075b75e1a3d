/*
 * Locates a named row of a vertical or property grid and exposes its layout and state by property
 * name. Two constructors fix the search class differently. The overload taking a UITestControl
 * always uses the vertical-grid row class. The overload taking a DXVerticalGrid picks
 * "VerticalGridRow" or "PropertyGridRow" from the root element's control type. Rows asks the
 * remote grid for child row names and wraps each one. GetCell and GetHeaderCell build cell
 * controls below this row.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using ComponentModel = System.ComponentModel;
using DevExpress.CodedUIExtension.PropertyProviders;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public class DXVerticalGridRow : DXVerticalGridElement {
		public DXVerticalGridRow()
			: this((UITestControl)null) {
		}
		public DXVerticalGridRow(UITestControl testControl)
			: base(testControl) { }
		/// <summary>
		/// C# chooses this overload when the parent's static type is a plain UITestControl. The
		/// class is then the vertical-grid row type even for a property grid.
		/// </summary>
		public DXVerticalGridRow(UITestControl parent, string name) : base(parent) {
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, TestControlsHelper.DXControlTypes.VerticalGridRow);
			SearchProperties.Add("HierarchyLevel", 1.ToString());
		}
		/// <summary>
		/// With a DXVerticalGrid argument the class depends on the live control. A property grid,
		/// or any non-VerticalGrid type, gets "PropertyGridRow".
		/// </summary>
		public DXVerticalGridRow(DXVerticalGrid verticalGrid, string rowName)
			: base(verticalGrid) {
			DXTechnologyElement rootElement = UIElementFactory.GetUIElement(verticalGrid.WindowHandle);
			string rootControlType = rootElement.ControlTypeName;
			string className = (rootControlType == TestControlsHelper.DXControlTypes.VerticalGrid) 
				? "VerticalGridRow" 
				: "PropertyGridRow";
			String name = rowName;
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, className);
			SearchProperties.Add("HierarchyLevel", 1.ToString());
		}
		public DXVerticalGridCell GetCell(int recordIndex, int cellIndex) {
			return new DXVerticalGridCell(this, recordIndex, cellIndex);
		}
		public DXVerticalGridHeaderCell GetHeaderCell(string rowCaption) {
			return new DXVerticalGridHeaderCell(this, rowCaption);
		}
		public class PropertyNames : DXTestControl.PropertyNames {
			public const string ParentRow = "ParentRow";
			public const string Style = "Style";
			public const string Fixed = "Fixed";
			public const string RowHeight = "RowHeight";
			public const string DraggingDestination = "DraggingDestination";
			public const string CellLengths = "CellLengths";
			public const string HeaderCellLengths = "HeaderCellLengths";
		}
		#region Properties
		public override bool Expanded
		{
			// Expanded is read and written remotely by name; the getter's (bool) cast throws if
			// the remote value is not a boolean.
			get { return (bool)GetProperty("Expanded"); }
			set { SetProperty("Expanded", value); }
		}
		public virtual string ParentRow
		{
			get { return (string)GetProperty("ParentRow"); }
		}
		public virtual string Style
		{
			get { return (string)GetProperty("Style"); }
		}
		public virtual int ChildrenCount
		{
			get { return (int)GetProperty("ChildrenCount"); }
		}
		/// <summary>
		/// Fixed is a string here, not the FixedStyle used by tree list column headers.
		/// </summary>
		public string Fixed
		{
			get { return (string)GetProperty("Fixed"); }
			set { SetProperty("Fixed", value); }
		}
		public virtual int RowHeight {
			get { return (int)GetProperty("RowHeight"); }
			set { SetProperty("RowHeight", value); }
		}
		public override int VisibleIndex {
			get { return (int)GetProperty("VisibleIndex"); }
		}
		public string Text {
			get { return (string)GetProperty("Text"); }
		}
		/// <summary>
		/// DraggingDestination, CellLengths and HeaderCellLengths are write-only and hidden from
		/// IntelliSense. Each sends a string to the remote property of the same name.
		/// </summary>
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public string DraggingDestination {
			set { SetProperty("DraggingDestination", value); }
		}
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public string CellLengths {
			set { SetProperty("CellLengths", value); }
		}
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public string HeaderCellLengths {
			set { SetProperty("HeaderCellLengths", value); }
		}
		public DXVerticalGridRow[] Rows {
			get {
				IntPtr verticalGridHandle = (IntPtr)GetProperty("WindowHandle");				
				// Sends this row's Name as the parent name to get its direct child rows.
				string[] childRowNames = IpcConnectionHelper.GetRemoteObject(verticalGridHandle).VerticalGridMethods.GetRowNames(verticalGridHandle, Name);
				DXVerticalGridRow[] result = new DXVerticalGridRow[childRowNames.Length];
				for (int i = 0; i < result.Length; i++) {
					// Children are created under VerticalGrid rather than this row, so they are
					// searched as level-1 children of the grid like top-level rows.
					result[i] = new DXVerticalGridRow(VerticalGrid, childRowNames[i]);
				}
				return result;
			}
		}
		#endregion
	}
}
