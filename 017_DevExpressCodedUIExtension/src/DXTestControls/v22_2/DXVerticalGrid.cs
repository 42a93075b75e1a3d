/*
 * Wraps a vertical grid for Coded UI tests and builds row, cell and header-cell controls under it.
 * Most queries take the grid's WindowHandle from GetProperty, obtain the remote object for that
 * handle through IpcConnectionHelper, and call VerticalGridMethods. The structured queries fill a
 * VerticalGridElementInfo with an element type, row name and, for cells, record and cell indexes.
 * They then read one field of the returned info. Row names are the key shared by all these calls
 * and by the DXVerticalGridRow and DXVerticalGridCell constructors.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using ComponentModel = System.ComponentModel;
using DevExpress.CodedUIExtension.PropertyProviders;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITesting.HtmlControls;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public class DXVerticalGrid : DXTestControl {
		public DXVerticalGrid()
			: this((UITestControl)null) {
		}
		public DXVerticalGrid(UITestControl testControl)
			: base(testControl) { }
		/// <summary>
		/// Passes the name, class name and hierarchy level straight to the base constructor, which
		/// builds the search for this grid under the given parent.
		/// </summary>
		public DXVerticalGrid(UITestControl parent, string name, string className, int hierarchyLevel)
			: base(parent, name, className, hierarchyLevel) {
		}
		public class PropertyNames : DXTestControl.PropertyNames {
			public const string RecordWidth = "RecordWidth";
			public const string RowHeaderWidth = "RowHeaderWidth";
			public const string RecordsInterval = "RecordsInterval";
		}
		#region Properties
		public override string FocusedRowAsString
		{
			// Write-only here: the focused row is set by its string form, and this override
			// defines no getter.
			set { SetProperty("FocusedRowAsString", value); }
		}
		public DXVerticalGridCell FocusedCell
		{
			// The remote call reports the focused row name, record index and cell index. The
			// getter returns null when the call returns false, when no row name is given, or when
			// either index is -1. Otherwise it builds a row control from the name and a cell
			// control from the two indexes.
			get
			{
				string rowName;
				int recordIndex, cellIndex;
				IntPtr handle = (IntPtr)GetProperty("WindowHandle");				
				if(IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridFocus(handle, out rowName, out recordIndex, out cellIndex)) {
					if(rowName == null) return null;
					if(recordIndex == -1 || cellIndex == -1) return null;
					DXVerticalGridRow row = new DXVerticalGridRow(this, rowName);
					DXVerticalGridCell cell = null;
					if (row != null) {
						cell = new DXVerticalGridCell(row, recordIndex, cellIndex);
					}
					return cell;
				}
				return null;
			}
			set { SetProperty("FocusedCell", value); }
		}
		public DXVerticalGridRow GetRow(string rowName) {
			return new DXVerticalGridRow(this, rowName);
		}
		/// <summary>
		/// Creates the row control by name and then the cell within it. Nothing is checked against
		/// the live grid at this point.
		/// </summary>
		public DXVerticalGridCell GetCell(string rowName, int recordIndex, int cellIndex) {
			DXVerticalGridRow row = new DXVerticalGridRow(this, rowName);
			if (row != null) {
				return new DXVerticalGridCell(row, recordIndex, cellIndex);
			}
			return null;
		}
		public DXVerticalGridHeaderCell GetHeaderCell(string rowName, string rowCaption) {
			DXVerticalGridRow row = new DXVerticalGridRow(this, rowName);
			if (row != null) {
				return new DXVerticalGridHeaderCell(row, rowCaption);
			}
			return null;
		}
		public DXTestControl ActiveEditor
		{
			// Asks the remote side for the active editor's window handle, and IntPtr.Zero means no
			// editor is open, so the getter returns null. Otherwise the editor's control type name
			// picks a test control type, which is created with this grid as its only constructor
			// argument. That type therefore needs a constructor taking the grid. The control is
			// then located by the editor's Name and ClassName at hierarchy level 1.
			get
			{
				IntPtr gridHandle = (IntPtr)GetProperty("WindowHandle");
				IntPtr editorHandle = IpcConnectionHelper.GetRemoteObject(gridHandle).VerticalGridMethods.GetVerticalGridActiveEditorHandle(gridHandle);				
				if(editorHandle == IntPtr.Zero) return null;
				DXTechnologyElement editorElement = UIElementFactory.GetUIElement(editorHandle);
				Type editorType = TestControlsHelper.GetTestControlTypeFromControlTypeName(editorElement.ControlTypeName);
				DXTestControl editorControl = (DXTestControl)Activator.CreateInstance(editorType, new Object[] { this });
				editorControl.SearchProperties.Add(PropertyNames.Name, editorElement.Name);
				editorControl.SearchProperties.Add(PropertyNames.ClassName, editorElement.ClassName);
				editorControl.SearchProperties.Add("HierarchyLevel", 1.ToString());
				return editorControl;
			}
		}
		/// <summary>
		/// Acts only when the UI technology element is a VerticalGridTechnologyElement; for any
		/// other element the call does nothing.
		/// </summary>
		public void PostEditor() {
			VerticalGridTechnologyElement vgElement = GetProperty(PropertyNames.UITechnologyElement) as VerticalGridTechnologyElement;
			if(vgElement != null) {
				vgElement.PostEditor();
			}
		}
		public DXVerticalGridRow[] Rows
		{
			get
			{
				// A null parent row name is passed here. DXVerticalGridRow.Rows passes the row's
				// own Name instead to get that row's children.
				string[] childRowNames = GetChildRowNames(null);
				DXVerticalGridRow[] result = new DXVerticalGridRow[childRowNames.Length];
				for(int i = 0; i < result.Length; i++) {
					result[i] = new DXVerticalGridRow(this, childRowNames[i]);
				}
				return result;
			}
		}
		public string[] GetChildRowNames(string parentRowName) {
			// Returns the remote list of row names as is. Each name can be given to GetRow or to
			// the DXVerticalGridRow constructors.
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");			
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetRowNames(handle, parentRowName);
		}
		public string GetRowParentName(string rowName) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			// GetRowParentName, IsRowExpanded, GetRowVisibleIndex and GetRowCaption all send the
			// same Row query and read a different field. Reading several fields for one row
			// therefore makes one remote call per field.
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Row,
				RowName = rowName
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).ParentRow;
		}
		public bool IsRowExpanded(string rowName) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Row,
				RowName = rowName
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).Expanded;
		}
		public int GetRowVisibleIndex(string rowName) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Row,
				RowName = rowName
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).VisibleIndex;
		}
		public string GetRowCaption(string rowName) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Row,
				RowName = rowName
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).DisplayText;
		}
		public object GetCellValue(string rowName, int recordIndex, int cellIndex) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			// A Cell query needs the row name plus the record and cell indexes. GetCellValue reads
			// the raw Value, while GetCellText below sends the same query and reads DisplayText.
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Cell,
				RowName = rowName,
				CellIndex = cellIndex,
				RecordIndex = recordIndex
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).Value;
		}
		public string GetCellText(string rowName, int recordIndex, int cellIndex) {
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");
			VerticalGridElementInfo info = new VerticalGridElementInfo() {
				ElementType = VerticalGridElements.Cell,
				RowName = rowName,
				CellIndex = cellIndex,
				RecordIndex = recordIndex
			};
			return IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetVerticalGridElementVariableInfo(handle, info).DisplayText;
		}
		/// <summary>
		/// EditorBrowsableState.Never hides this property from IntelliSense, though it stays public
		/// and callable.
		/// </summary>
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public DXVerticalGridRow[] Categories
		{
			get
			{
				List<string> categories = GetVerticalGridCategoriesNames();
				DXVerticalGridRow[] result = new DXVerticalGridRow[categories.Count];
				for(int i = 0; i < result.Length; i++) {
					result[i] = new DXVerticalGridRow(this, categories[i]);
				}
				return result;
			}
		}
		/// <summary>
		/// Asks for category names at index 0, 1, 2 and so on until the remote side returns null,
		/// and keeps them in order. If index 0 already returns null, the list is empty. Each step
		/// fetches the remote object again for the same handle.
		/// </summary>
		protected List<string> GetVerticalGridCategoriesNames() {
			List<string> categories = new List<string>();
			int index = 0;
			IntPtr handle = (IntPtr)GetProperty("WindowHandle");			
			while (true) {
				string category = IpcConnectionHelper.GetRemoteObject(handle).VerticalGridMethods.GetCategoryName(handle, index);
				if (category == null) break;
				index++;
				categories.Add(category);
			}
			return categories;
		}
		public virtual int RecordWidth
		{
			// RecordWidth, RowHeaderWidth and RecordsInterval use plain (int) unboxing, which
			// throws if the remote value is not a boxed int.
			get { return (int)GetProperty("RecordWidth"); }
			set { SetProperty("RecordWidth", value); }
		}
		public virtual int RowHeaderWidth
		{
			get { return (int)GetProperty("RowHeaderWidth"); }
			set { SetProperty("RowHeaderWidth", value); }
		}
		public virtual int RecordsInterval
		{
			get { return (int)GetProperty("RecordsInterval"); }
			set { SetProperty("RecordsInterval", value); }
		}
		#endregion
	}
}
