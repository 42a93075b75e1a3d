/*
 * Exposes one part of a grid control as a Coded UI technology element with no window of its own.
 * Parts include a cell, header, row, footer, band, filter-panel piece or tab header. Each element
 * is identified by a row handle, a column name, a view name and an element kind, and most
 * properties pass these to GridMethods on the remote object that IpcConnectionHelper returns for
 * the host window handle, so values are read live on each access. GetPropertyValue checks the Has*
 * predicates for the current kind before calling the matching property. Screen bounds come from a
 * parent-relative rectangle, which ElementRectangleAsString fetches and
 * GetBoundingRectangleFromRelativeRectangleAsString offsets by the parent's bounds.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Threading;
using DevExpress.Utils.CodedUISupport;
using DevExpress.Data;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension {
	/// <summary>
	/// Every instance is a value-style locator: the element kind chosen at construction decides
	/// which properties are meaningful, how the name is built and which remote call serves each
	/// read.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true)]
	public class GridControlElementTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Row handle passed to the remote grid calls; for GridFooterCell it also serves as the
		/// RowIndex.
		/// </summary>
		protected int rowHandleInternal;
		/// <summary>
		/// Raw column identifier sent to the remote side. For Band and BandEdge it holds the band
		/// name, for MasterTabPageHeader an index, and for RowFooterCell it may hold "column,row",
		/// which ColumnName and RowIndex split.
		/// </summary>
		protected string columnNameInternal;
		protected string viewNameInternal;
		/// <summary>
		/// Kind of grid part; it is not reassigned in this class, which is what makes the cached
		/// ControlTypeName and ClassName stay valid.
		/// </summary>
		protected GridControlElements elementTypeInternal;
		protected ControlType controlTypeInternal;
		/// <summary>
		/// Cache for ControlTypeName; null means not yet computed.
		/// </summary>
		protected string controlTypeNameInternal;
		/// <summary>
		/// Single shared instance thrown by the property readers whenever the remote side reports
		/// it could not locate or read the element.
		/// </summary>
		protected UITestException propertyException = new UITestException("Cannot locate the XtraGrid UI element to read its property. If the element is hidden, consider calling the \"MakeVisible\" method.");
		/// <summary>
		/// Stores the identity as given. For the two filter-button kinds it also replaces
		/// parentInternal with a freshly built header element of the same identity, so the button
		/// is placed under its column header instead of directly under the grid.
		/// </summary>
		public GridControlElementTechnologyElement(DXTechnologyElement parent, int rowHandle, string columnName, string viewName, GridControlElements elementType)
			: base(parent) {
			rowHandleInternal = rowHandle;
			columnNameInternal = columnName;
			viewNameInternal = viewName;
			elementTypeInternal = elementType;
			// The nested element is created with a header kind, not a filter-button kind, so this
			// branch does not recurse past one level.
			if(elementType == GridControlElements.ColumnFilterButton) {
				// One remote round trip at construction: an AdvBandedGridView needs the multi-line
				// header kind as parent, any other view the plain header kind.
				if(IpcConnectionHelper.GetRemoteObject(parent.WindowHandle).GridMethods.GetViewTypeFromName(parent.WindowHandle, viewName) == GridControlViews.AdvBandedGridView)
					parentInternal = new GridControlElementTechnologyElement(parent, rowHandle, columnName, viewName, GridControlElements.MultiLineColumnHeader);
				else
					parentInternal = new GridControlElementTechnologyElement(parent, rowHandle, columnName, viewName, GridControlElements.ColumnHeader);
			}
			else if(elementType == GridControlElements.GroupPanelColumnFilterButton) {
				// Same choice as above for a button inside the group panel, picking the
				// group-panel column kind that matches the view type.
				if(IpcConnectionHelper.GetRemoteObject(parent.WindowHandle).GridMethods.GetViewTypeFromName(parent.WindowHandle, viewName) == GridControlViews.AdvBandedGridView)
					parentInternal = new GridControlElementTechnologyElement(parent, rowHandle, columnName, viewName, GridControlElements.GroupPanelMultiLineColumn);
				else
					parentInternal = new GridControlElementTechnologyElement(parent, rowHandle, columnName, viewName, GridControlElements.GroupPanelColumn);
			}
		}
		public GridControlElements ElementType {
			get { return elementTypeInternal; }
		}
		public string ColumnName {
			get {
				// A RowFooterCell identifier such as "Amount,2" is cut at the comma, so the text
				// before it, "Amount", becomes the column name; without a comma the raw value is
				// returned.
				if(ElementType == GridControlElements.RowFooterCell && columnNameInternal.Contains(","))
					return Utilities.GetStringBetweenTwoSubstrings(columnNameInternal, null, ",");
				return columnNameInternal;
			}
		}
		public string BandName {
			get {
				// Multi-line headers belong to a band of an advanced banded view, so the band is
				// looked up remotely from the column position; the row and column outputs are
				// discarded here.
				if(ElementType == GridControlElements.MultiLineColumnHeader || ElementType == GridControlElements.GroupPanelMultiLineColumn) {
					int rowIndex, rowSpan, colIndex;
					string bandName;
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out bandName, out rowIndex, out rowSpan, out colIndex, true);
					return bandName;
				}
				// For bands the column-name field already carries the band name; every other kind
				// has no band and yields null.
				if(ElementType == GridControlElements.Band || ElementType == GridControlElements.BandEdge)
					return ColumnName;
				return null;
			}
		}
		public int RowHandle {
			get { return rowHandleInternal; }
		}
		public int RowIndex {
			get {
				// Grid footer cells reuse the row handle as their footer row index.
				if(ElementType == GridControlElements.GridFooterCell)
					return RowHandle;
				if(ElementType == GridControlElements.RowFooterCell) {
					// For "Amount,2" the text after the comma parses to 2. A missing comma or an
					// unparsable tail such as "Amount,x" falls through to 0, because the parse
					// exception is swallowed.
					try {
						if(columnNameInternal.Contains(","))
							return int.Parse(Utilities.GetStringBetweenTwoSubstrings(columnNameInternal, ",", null));
					}
					catch { }
					return 0;
				}
				// Multi-line headers report the row they occupy within their band, read from the
				// same remote position call that BandName uses.
				if(ElementType == GridControlElements.MultiLineColumnHeader || ElementType == GridControlElements.GroupPanelMultiLineColumn) {
					int rowIndex, rowSpan, colIndex;
					string bandName;
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out bandName, out rowIndex, out rowSpan, out colIndex, true);
					return rowIndex;
				}
				return 0;
			}
		}
		public string ViewName {
			get { return viewNameInternal; }
		}
		public override string ControlTypeName {
			get {
				// Computed once per instance. Kinds that share a Coded UI role collapse to one
				// type name, such as the several button kinds, and kinds without a case fall back
				// to the base class value.
				if(controlTypeNameInternal == null) {
					switch(elementTypeInternal) {
						case GridControlElements.Cell:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.Cell;
							break;
						case GridControlElements.ColumnHeader:
						case GridControlElements.GroupPanelColumn:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.ColumnHeader;
							break;
						case GridControlElements.Row:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.Row;
							break;
						case GridControlElements.RowGroupButton:
						case GridControlElements.ColumnFilterButton:
						case GridControlElements.FilterPanelCloseButton:
						case GridControlElements.FilterPanelCustomizeButton:
						case GridControlElements.GroupPanelColumnFilterButton:
						case GridControlElements.CellButton:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.Button;
							break;
						case GridControlElements.FilterPanelActiveCheckBox:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.CheckBox;
							break;
						case GridControlElements.FilterPanelText:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.Text;
							break;
						case GridControlElements.RowIndicator:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.RowHeader;
							break;
						case GridControlElements.GroupRow:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.GroupRow;
							break;
						case GridControlElements.GridFooter:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.GridFooter;
							break;
						case GridControlElements.GridFooterCell:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.GridFooterCell;
							break;
						case GridControlElements.RowFooter:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.RowFooter;
							break;
						case GridControlElements.RowFooterCell:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.RowFooterCell;
							break;
						case GridControlElements.MultiLineColumnHeader:
						case GridControlElements.GroupPanelMultiLineColumn:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.BandedColumnHeader;
							break;
						case GridControlElements.Band:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.GridBand;
							break;
						case GridControlElements.MasterTabPageHeader:
							controlTypeNameInternal = TestControlsHelper.DXControlTypes.TabPage;
							break;
						default:
							controlTypeNameInternal = base.ControlTypeName;
							break;
					}
				}
				return controlTypeNameInternal;
			}
		}
		public override string ClassName {
			get {
				// classNameInternal is shared with the base class. A kind with no case here leaves
				// it null, so the switch runs again on the next read and null is returned. These
				// strings also appear in GetName, GetFriendlyName and the class names matched in
				// GetChildren.
				if(classNameInternal == null) {
					switch(elementTypeInternal) {
						case GridControlElements.Cell:
							classNameInternal = "GridControlCell";
							break;
						case GridControlElements.CellButton:
							classNameInternal = "GridControlCellButton";
							break;
						case GridControlElements.ColumnHeader:
						case GridControlElements.MultiLineColumnHeader:
							classNameInternal = "GridControlColumnHeader";
							break;
						case GridControlElements.ColumnEdge:
							classNameInternal = "GridControlColumnEdge";
							break;
						case GridControlElements.GroupPanel:
							classNameInternal = "GridControlGroupPanel";
							break;
						case GridControlElements.GroupPanelColumn:
						case GridControlElements.GroupPanelMultiLineColumn:
							classNameInternal = "GridControlGroupPanelColumn";
							break;
						case GridControlElements.GroupRow:
							classNameInternal = "GridControlGroupRow";
							break;
						case GridControlElements.Row:
							classNameInternal = "GridControlRow";
							break;
						case GridControlElements.RowPreview:
							classNameInternal = "GridControlRowPreview";
							break;
						case GridControlElements.RowGroupButton:
							classNameInternal = "GridControlRowGroupButton";
							break;
						case GridControlElements.RowIndicator:
							classNameInternal = "GridControlRowIndicator";
							break;
						case GridControlElements.FilterPanel:
							classNameInternal = "GridControlFilterPanel";
							break;
						case GridControlElements.FilterPanelActiveCheckBox:
							classNameInternal = "GridControlFilterPanelActiveButton";
							break;
						case GridControlElements.FilterPanelCloseButton:
							classNameInternal = "GridControlFilterPanelCloseButton";
							break;
						case GridControlElements.FilterPanelCustomizeButton:
							classNameInternal = "GridControlFilterPanelCustomizeButton";
							break;
						case GridControlElements.FilterPanelText:
							classNameInternal = "GridControlFilterPanelText";
							break;
						case GridControlElements.FilterPanelMRUButton:
							classNameInternal = "GridControlFilterPanelMRUButton";
							break;
						case GridControlElements.LeftFixedDiv:
							classNameInternal = "GridControlFixedLeftDiv";
							break;
						case GridControlElements.RightFixedDiv:
							classNameInternal = "GridControlFixedRightDiv";
							break;
						case GridControlElements.ColumnFilterButton:
							classNameInternal = "GridControlColumnFilterButton";
							break;
						case GridControlElements.GroupPanelColumnFilterButton:
							classNameInternal = "GridControlGroupPanelColumnFilterButton";
							break;
						case GridControlElements.RowFooter:
							classNameInternal = "GridControlRowFooter";
							break;
						case GridControlElements.RowFooterCell:
							classNameInternal = "GridControlRowFooterCell";
							break;
						case GridControlElements.GridFooter:
							classNameInternal = "GridControlFooter";
							break;
						case GridControlElements.GridFooterCell:
							classNameInternal = "GridControlFooterCell";
							break;
						case GridControlElements.Band:
							classNameInternal = "GridControlBand";
							break;
						case GridControlElements.BandEdge:
							classNameInternal = "GridControlBandEdge";
							break;
						case GridControlElements.MasterTabPageHeader:
							classNameInternal = "GridControlMasterTabPageHeader";
							break;
					}
				}
				return classNameInternal;
			}
		}
		/// <summary>
		/// Builds the element name from the parent name, class name, view and identity parts, e.g.
		/// "grid1" + "GridControlCell" + "[View]view1" + "[Row]5" + "[Column]Price" gives
		/// "grid1GridControlCell[View]view1[Row]5[Column]Price".
		/// </summary>
		protected override string GetName() {
			string name = Parent.Name + ClassName + "[View]" + ViewName;
			// A Band then falls into the else branch below but matches none of the row or column
			// predicates, so only the band part is added.
			if(ElementType == GridControlElements.Band || ElementType == GridControlElements.BandEdge)
				name += "[BandName]" + columnNameInternal;
			if(ElementType == GridControlElements.MasterTabPageHeader)
				name += "[Index]" + columnNameInternal;
			else {
				// HasRowIndex is included so that footer cells and multi-line headers also carry
				// "[Row]" plus the row handle, even though their row index is stored elsewhere.
				if(HasRowHandle || HasRowIndex)
					name += "[Row]" + RowHandle;
				// The raw field is appended, so a RowFooterCell keeps its full "column,row"
				// identifier and stays distinct per footer row.
				if(HasColumnName)
					name += "[Column]" + columnNameInternal;
			}
			return name;
		}
		/// <summary>
		/// The Has* predicates below list, per property, the element kinds for which
		/// GetPropertyValue will return that property; a kind outside a list gets
		/// NotSupportedException from the dispatcher.
		/// </summary>
		protected bool HasColumnName {
			get {
				return ElementType == GridControlElements.Cell ||
					ElementType == GridControlElements.CellButton ||
					ElementType == GridControlElements.ColumnEdge ||
					ElementType == GridControlElements.ColumnFilterButton ||
					ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GridFooterCell ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.GroupPanelColumnFilterButton ||
					ElementType == GridControlElements.RowFooterCell ||
					ElementType == GridControlElements.RowFooter ||
					ElementType == GridControlElements.GroupRow ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		/// <summary>
		/// Kinds tied to a specific data or group row; also used by GetName to decide whether
		/// "[Row]" is appended.
		/// </summary>
		protected bool HasRowHandle {
			get {
				return ElementType == GridControlElements.Cell ||
					ElementType == GridControlElements.CellButton ||
					ElementType == GridControlElements.GroupRow ||
					ElementType == GridControlElements.Row ||
					ElementType == GridControlElements.RowFooter ||
					ElementType == GridControlElements.RowGroupButton ||
					ElementType == GridControlElements.RowIndicator ||
					ElementType == GridControlElements.RowFooterCell ||
					ElementType == GridControlElements.RowPreview;
			}
		}
		/// <summary>
		/// Kinds whose BandName resolves to a band: the band itself, its edge, and headers in
		/// advanced banded views.
		/// </summary>
		protected bool HasBandName {
			get {
				return ElementType == GridControlElements.Band ||
					ElementType == GridControlElements.BandEdge ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		protected bool HasText {
			get {
				return ElementType == GridControlElements.Cell ||
					ElementType == GridControlElements.CellButton ||
					ElementType == GridControlElements.GroupRow ||
					ElementType == GridControlElements.GridFooterCell ||
					ElementType == GridControlElements.RowFooterCell ||
					ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.RowPreview ||
					ElementType == GridControlElements.MasterTabPageHeader;
			}
		}
		/// <summary>
		/// Kinds whose Value and ValueAsString are served from the remote value read.
		/// </summary>
		protected bool HasValue {
			get {
				return ElementType == GridControlElements.Cell ||
					ElementType == GridControlElements.GroupRow ||
					ElementType == GridControlElements.GridFooterCell ||
					ElementType == GridControlElements.RowFooterCell;
			}
		}
		protected bool HasValueType {
			get {
				return ElementType == GridControlElements.Cell ||
					ElementType == GridControlElements.GroupRow;
			}
		}
		protected bool HasErrorText {
			get {
				return ElementType == GridControlElements.Cell;
			}
		}
		/// <summary>
		/// Column-level kinds read a per-column filter, and the filter-panel kinds read the view's
		/// active filter, as FilterString shows.
		/// </summary>
		protected bool HasFilterString {
			get {
				return ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.FilterPanel ||
					ElementType == GridControlElements.FilterPanelActiveCheckBox ||
					ElementType == GridControlElements.FilterPanelCloseButton ||
					ElementType == GridControlElements.FilterPanelCustomizeButton ||
					ElementType == GridControlElements.FilterPanelMRUButton ||
					ElementType == GridControlElements.FilterPanelText ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		protected bool HasParentBandName {
			get {
				return ElementType == GridControlElements.Band;
			}
		}
		protected bool HasGroupIndex {
			get {
				return ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		protected bool HasVisibleIndex {
			get {
				return ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn ||
					ElementType == GridControlElements.Band;
			}
		}
		protected bool HasSortIndex {
			get {
				return ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		protected bool HasParentBand {
			get {
				return ElementType == GridControlElements.Band;
			}
		}
		protected bool HasWidth {
			get {
				return ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn ||
					ElementType == GridControlElements.Band;
			}
		}
		/// <summary>
		/// Kinds for which RowIndex gives a footer or band row; also part of the GetName row test.
		/// </summary>
		protected bool HasRowIndex {
			get {
				return ElementType == GridControlElements.RowFooterCell ||
					ElementType == GridControlElements.GridFooterCell ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn;
			}
		}
		protected bool HasAppearance {
			get {
				return ElementType == GridControlElements.Cell;
			}
		}
		/// <summary>
		/// Column and group-panel headers read the filter of their own column. All other callers,
		/// which GetPropertyValue limits to the filter-panel parts, get the whole view's active
		/// filter string.
		/// </summary>
		public string FilterString {
			get {
				if(ElementType == GridControlElements.ColumnHeader ||
					ElementType == GridControlElements.GroupPanelColumn ||
					ElementType == GridControlElements.MultiLineColumnHeader ||
					ElementType == GridControlElements.GroupPanelMultiLineColumn)
					return IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetColumnFilterString(WindowHandle, ColumnName, ViewName);
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetActiveFilterString(WindowHandle, ViewName);
			}
		}
		/// <summary>
		/// A null result means the remote side could not place the element. In that case it is
		/// asked to make the element visible, given 50 ms to update, and queried once more; a
		/// second null is returned as is.
		/// </summary>
		public override string ElementRectangleAsString {
			get {
				string val = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GridMethods.GetGridElementRectangleOrMakeElementVisible(windowHandleInternal, RowHandle, columnNameInternal, ViewName, elementTypeInternal);
				if(val == null) {
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.MakeGridElementVisible(WindowHandle, ElementType, RowHandle, ColumnName, ViewName);
					System.Threading.Thread.Sleep(50);
					val = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GridMethods.GetGridElementRectangleOrMakeElementVisible(windowHandleInternal, RowHandle, columnNameInternal, ViewName, elementTypeInternal);
				}
				return val;
			}
		}
		/// <summary>
		/// Starts from the parent's screen bounds. A filter button goes one level higher through
		/// DXParent.Parent, past the header element the constructor gave it as parent.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			if(ElementType == GridControlElements.ColumnFilterButton)
				DXParent.Parent.GetBoundingRectangle(out left, out top, out width, out height);
			else
				Parent.GetBoundingRectangle(out left, out top, out width, out height);
			// With no relative rectangle, the parent's bounds are returned unchanged.
			if(elementRectangleAsString == null)
				return;
			Rectangle gridCellRelativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			// Offsets are added and size is replaced, e.g. parent at (100, 200) with relative (10,
			// 20, 30, 15) gives left 110, top 220, width 30, height 15.
			left += gridCellRelativeRectangle.Left;
			top += gridCellRelativeRectangle.Top;
			width = gridCellRelativeRectangle.Width;
			height = gridCellRelativeRectangle.Height;
		}
		public string ErrorText {
			get {
				// Every value-based property (ErrorText, Value, ValueTypeName, ValueAsString,
				// Text) makes its own GetGridElementValue round trip and throws propertyException
				// when WasValueRead is false. Reading several of them therefore queries the grid
				// several times.
				ValueStruct info = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementValue(WindowHandle, RowHandle, columnNameInternal, ViewName, ElementType);
				if(info.WasValueRead)
					return info.ErrorText;
				throw propertyException;
			}
		}
		public object Value {
			get {
				ValueStruct info = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementValue(WindowHandle, RowHandle, columnNameInternal, ViewName, ElementType);
				if(info.WasValueRead)
					return CodedUIUtils.GetValue(info);
				throw propertyException;
			}
			// The element is read-only through this property; assignment always throws.
			set { throw new NotSupportedException(); }
		}
		public virtual string ValueTypeName {
			get {
				ValueStruct info = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementValue(WindowHandle, RowHandle, columnNameInternal, ViewName, ElementType);
				if(info.WasValueRead)
					return info.ValueTypeName;
				throw propertyException;
			}
		}
		public override string ValueAsString {
			get {
				ValueStruct info = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementValue(WindowHandle, RowHandle, columnNameInternal, ViewName, ElementType);
				if(info.WasValueRead)
					return info.ValueAsString;
				throw propertyException;
			}
		}
		public string ParentBandName {
			get {
				int bandIndex;
				string parentBandName;
				// Resolves the band through BandName and returns only the parent band's name; the
				// band index output is discarded.
				IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetBandPosition(WindowHandle, ViewName, BandName, out parentBandName, out bandIndex);
				return parentBandName;
			}
		}
		public virtual int VisibleIndex {
			get {
				// Starts at int.MinValue. After the remote call, any value below -1 is treated as
				// an unreadable element, while -1 itself is returned to the caller.
				int visibleIndex = int.MinValue;
				// The position source depends on the kind: advanced banded headers, bands, or
				// plain grid columns each use a different remote call.
				if(ElementType == GridControlElements.MultiLineColumnHeader || ElementType == GridControlElements.GroupPanelMultiLineColumn) {
					int rowIndex, groupIndex;
					string bandName;
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out bandName, out rowIndex, out visibleIndex, out groupIndex, true);
				}
				else if(ElementType == GridControlElements.Band) {
					string bandName;
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetBandPosition(WindowHandle, ViewName, BandName, out bandName, out visibleIndex);
				}
				else {
					int groupIndex;
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out visibleIndex, out groupIndex);
				}
				if(visibleIndex < -1)
					throw propertyException;
				return visibleIndex;
			}
		}
		/// <summary>
		/// Same two position sources as VisibleIndex, but the group index is returned without any
		/// range check.
		/// </summary>
		public virtual int GroupIndex {
			get {
				int visibleIndex, rowIndex, groupIndex;
				string bandName;
				if(ElementType == GridControlElements.MultiLineColumnHeader || ElementType == GridControlElements.GroupPanelMultiLineColumn) {
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out bandName, out rowIndex, out visibleIndex, out groupIndex, true);
					return groupIndex;
				}
				else {
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridViewColumnPosition(WindowHandle, ColumnName, ViewName, out visibleIndex, out groupIndex);
					return groupIndex;
				}
			}
		}
		/// <summary>
		/// SortIndex and SortOrder each run the full GetColumnSortInfo lookup, so reading both
		/// costs six remote calls.
		/// </summary>
		public virtual int SortIndex {
			get {
				int sortIndex;
				ColumnSortOrder sortOrder;
				GetColumnSortInfo(out sortIndex, out sortOrder);
				return sortIndex;
			}
		}
		public virtual ColumnSortOrder SortOrder {
			get {
				int sortIndex;
				ColumnSortOrder sortOrder;
				GetColumnSortInfo(out sortIndex, out sortOrder);
				return sortOrder;
			}
		}
		/// <summary>
		/// Resolves the column's absolute index by name, then reads the two column properties
		/// through reflection paths. For example, index 3 gives "Columns[3].SortIndex" and
		/// "Columns[3].SortOrder", and the string results are converted to int and ColumnSortOrder.
		/// </summary>
		protected void GetColumnSortInfo(out int sortIndex, out ColumnSortOrder sortOrder) {
			string sortIndexString, sortOrderString;
			int absoluteIndex = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetColumnAbsoluteIndexFromName(WindowHandle, ViewName, columnNameInternal);
			sortIndexString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.HandleViewViaReflection(WindowHandle, ViewName, "Columns[" + absoluteIndex + "].SortIndex", null, null, false);
			sortOrderString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.HandleViewViaReflection(WindowHandle, ViewName, "Columns[" + absoluteIndex + "].SortOrder", null, null, false);
			sortIndex = CodedUIUtils.ConvertFromString<int>(sortIndexString);
			sortOrder = CodedUIUtils.ConvertFromString<ColumnSortOrder>(sortOrderString);
		}
		/// <summary>
		/// Returns the display text from the same remote value read the value properties use, not
		/// the raw value.
		/// </summary>
		public override string Text {
			get {
				ValueStruct info = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementValue(WindowHandle, RowHandle, columnNameInternal, ViewName, ElementType);
				if(info.WasValueRead)
					return info.DisplayText;
				throw propertyException;
			}
		}
		public virtual int Width {
			get {
				// Bands are measured by band name; every other kind is measured as a column by
				// ColumnName.
				if(ElementType == GridControlElements.Band)
					return IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetBandWidth(WindowHandle, ViewName, BandName);
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetColumnWidth(WindowHandle, ColumnName, ViewName);
			}
		}
		public bool Checked {
			get {
				// Only the filter panel's active checkbox has a checked state. Its FilterActive
				// flag is read by reflection on the view info, and a null reply means the read
				// failed.
				if(ElementType == GridControlElements.FilterPanelActiveCheckBox) {
					string val = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.HandleViewViaReflection(WindowHandle, ViewName, "GetViewInfo().FilterPanel.FilterActive", null, null, false);
					if(val != null)
						return CodedUIUtils.ConvertFromString<bool>(val);
					throw propertyException;
				}
				// Every other kind throws NotSupportedException, and because GetPropertyValue does
				// not gate "Checked", that includes requests arriving through the dispatcher.
				throw new NotSupportedException();
			}
		}
		public string CheckStateAsString {
			get {
				// Inherits the NotSupportedException from Checked for non-checkbox kinds and
				// returns the CheckState enum name, "Checked" or "Unchecked".
				if(Checked)
					return CheckState.Checked.ToString();
				return CheckState.Unchecked.ToString();
			}
		}
		public override DevExpress.CodedUIExtension.DXTestControls.v22_2.AppearanceObject Appearance {
			get {
				// Non-cell kinds get null rather than an exception, which matters because
				// GetPropertyValue returns Appearance for every kind.
				if(!HasAppearance)
					return null;
				// The request always names the Cell kind, matching HasAppearance, which allows
				// only cells through.
				AppearanceObjectSerializable appearance = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementAppearance(WindowHandle, new GridElementInfo() { ViewName = ViewName, ColumnName = ColumnName, RowHandle = RowHandle, ElementType = GridControlElements.Cell });
				if(appearance != null)
					return new DevExpress.CodedUIExtension.DXTestControls.v22_2.AppearanceObject(appearance);
				throw propertyException;
			}
		}
		/// <summary>
		/// Gated properties throw NotSupportedException for kinds outside their Has* list.
		/// ViewName, CheckStateAsString, Checked and Appearance are not gated, and unknown names go
		/// to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "FilterString":
					if(HasFilterString)
						return FilterString;
					throw new NotSupportedException();
				case "Value":
					if(HasValue)
						return Value;
					throw new NotSupportedException();
				case "ValueTypeName":
					if(HasValueType)
						return ValueTypeName;
					throw new NotSupportedException();
				case "ValueAsString":
					if(HasValue)
						return ValueAsString;
					throw new NotSupportedException();
				case "Text":
					if(HasText)
						return Text;
					throw new NotSupportedException();
				case "ErrorText":
					if(HasErrorText)
						return ErrorText;
					throw new NotSupportedException();
				case "VisibleIndex":
					if(HasVisibleIndex)
						return VisibleIndex;
					throw new NotSupportedException();
				case "GroupIndex":
					if(HasGroupIndex)
						return GroupIndex;
					throw new NotSupportedException();
				case "ColumnName":
					if(HasColumnName)
						return ColumnName;
					throw new NotSupportedException();
				case "RowHandle":
					if(HasRowHandle)
						return RowHandle;
					throw new NotSupportedException();
				case "ViewName":
					return ViewName;
				case "Width":
					if(HasWidth)
						return Width;
					throw new NotSupportedException();
				case "RowIndex":
					if(HasRowIndex)
						return RowIndex;
					throw new NotSupportedException();
				case "CheckStateAsString":
					return CheckStateAsString;
				case "Checked":
					return Checked;
				case "BandName":
					if(HasBandName)
						return BandName;
					throw new NotSupportedException();
				case "ParentBandName":
					if(HasParentBandName)
						return ParentBandName;
					throw new NotSupportedException();
				case "SortIndex":
					if(HasSortIndex)
						return SortIndex;
					throw new NotSupportedException();
				case "SortOrder":
					// SortOrder shares the SortIndex predicate, since both come from the same
					// column sort lookup.
					if(HasSortIndex)
						return SortOrder;
					throw new NotSupportedException();
				case "Appearance":
					return Appearance;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
		/// <summary>
		/// Headers show their column name and bands their band name. Rows combine class name and
		/// handle, e.g. "GridControlRow5", and remaining kinds show only the class name.
		/// </summary>
		protected override string GetFriendlyName() {
			switch(ElementType) {
				case GridControlElements.ColumnHeader:
				case GridControlElements.MultiLineColumnHeader:
				case GridControlElements.GroupPanelMultiLineColumn:
				case GridControlElements.GroupPanelColumn:
					return ColumnName;
				case GridControlElements.Cell:
				case GridControlElements.MasterTabPageHeader:
				case GridControlElements.CellButton:
					// Text throws UITestException when the value cannot be read, for example for
					// an element the grid cannot locate, and the built name is then used instead.
					try {
						return Text;
					}
					catch(UITestException) {
						return Name;
					}
				case GridControlElements.Band:
					return BandName;
				case GridControlElements.RowPreview:
				case GridControlElements.Row:
					return ClassName + RowHandle;
				default:
					return ClassName;
			}
		}
		/// <summary>
		/// Row-bound kinds move the grid's focused row and column on the remote side; all other
		/// kinds use the base focus behaviour.
		/// </summary>
		public override void SetFocus() {
			switch(ElementType) {
				case GridControlElements.Cell:
				case GridControlElements.Row:
				case GridControlElements.RowPreview:
				case GridControlElements.GroupRow:
					IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.SetGridFocus(WindowHandle, RowHandle, ColumnName, ViewName);
					return;
			}
			base.SetFocus();
		}
		/// <summary>
		/// Asks the remote grid to bring the element into view, the step the propertyException
		/// message suggests before retrying a read.
		/// </summary>
		public virtual void MakeVisible() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.MakeGridElementVisible(WindowHandle, ElementType, RowHandle, ColumnName, ViewName);
		}
		/// <summary>
		/// Filter buttons are the only children produced, and only when the search asks for the
		/// matching class name. The child is built against this element's own parent, and its
		/// constructor then attaches a fresh header element as its parent.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			if(ElementType == GridControlElements.ColumnHeader || ElementType == GridControlElements.MultiLineColumnHeader) {
				if(searchProperties.ClassName.Value == "GridControlColumnFilterButton") {
					DXTechnologyElement filterButton = new GridControlElementTechnologyElement(DXParent, RowHandle, ColumnName, ViewName, GridControlElements.ColumnFilterButton);
					return new List<UITechnologyElement> { filterButton }.ToArray();
				}
			}
			else if(ElementType == GridControlElements.GroupPanelMultiLineColumn || ElementType == GridControlElements.GroupPanelColumn) {
				if(searchProperties.ClassName.Value == "GridControlGroupPanelColumnFilterButton") {
					DXTechnologyElement filterButton = new GridControlElementTechnologyElement(DXParent, RowHandle, ColumnName, ViewName, GridControlElements.GroupPanelColumnFilterButton);
					return new List<UITechnologyElement> { filterButton }.ToArray();
				}
			}
			// Any other kind or requested class name yields an empty array, not null.
			return new List<UITechnologyElement>().ToArray();
		}
	}
}
