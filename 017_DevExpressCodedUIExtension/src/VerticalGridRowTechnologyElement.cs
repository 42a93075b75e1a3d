/*
 * Represents one grid row to the Coded UI framework, and its row name is its identity. Child
 * searches build cells, header cells, expand buttons, row edges and cell separators, each with
 * this row as parent and the searched name. GetPropertyValue answers recorded properties by name.
 * Some of those values come from VariableInfo and others from a fresh IPC call to the remote grid,
 * keyed by WindowHandle and ElementInfo. Names and class names this class does not handle go to
 * the base class.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridRowTechnologyElement : VerticalGridElementBaseTechnologyElement {
		/// <summary>
		/// The first constructor takes element info from the grid's hit test; the second takes only
		/// a name, such as the search name the grid's GetChildren passes.
		/// </summary>
		public VerticalGridRowTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridRowTechnologyElement(VerticalGridTechnologyElement verticalGrid, string name) : base(verticalGrid, name) { }
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			// The name is the row name itself, so GetName returns it unchanged and a lookup by
			// name round-trips.
			elementInfo.RowName = name;
		}
		/// <summary>
		/// Row is also the element type for which the grid's GetChildFromPoint creates this class.
		/// </summary>
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.Row;
		}
		public override string ControlTypeName {
			get {
				// IsPropertyGridControlElement(Parent) picks the property-grid name, so one row
				// class serves both grids; ClassName makes the same test, and GetChildren accepts
				// both sets of child class names.
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridRow : TestControlsHelper.DXControlTypes.VerticalGridRow;
			}
		}
		/// <summary>
		/// The row name doubles as the friendly name, so recorded names and search names are the
		/// same string.
		/// </summary>
		protected override string GetName() {
			return ElementInfo.RowName;
		}
		protected override string GetFriendlyName() {
			return GetName();
		}
		public override string ClassName {
			get {
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridRow : TestControlsHelper.DXClassNames.VerticalGridRow;
			}
		}
		public override bool Equals(IUITechnologyElement element) {
			// Two rows match only when their row names are equal and the base comparison also
			// holds.
			return element is VerticalGridRowTechnologyElement && (element as VerticalGridRowTechnologyElement).ElementInfo.RowName == this.ElementInfo.RowName && base.Equals(element);
		}
		/// <summary>
		/// These properties call the remote grid every time. Those built on VariableInfo do not.
		/// </summary>
		public bool Expanded { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).Expanded; } }
		public int RowHeight { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).Height; } }
		public virtual int VisibleIndex { get { return VariableInfo.VisibleIndex; } }
		public override string Text { get { return VariableInfo.DisplayText; } }
		public string Style { get { return VariableInfo.Style; } }
		public string ParentRow {
			get {
				string parentRow = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).ParentRow;
				// A null or empty parent row from the remote side falls back to the parent
				// element's name.
				return (parentRow == string.Empty || parentRow == null) ? base.Parent.Name : parentRow;
			}
		}
		public string Fixed { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).Fixed; } }
		public int ChildrenCount { get { return VariableInfo.ChildrenCount; } }
		public string DraggingDestination { get { return null; } }
		public string CellLengths { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).CellLengths; } }
		public string HeaderCellLengths { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).HeaderCellLengths; } }

		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Each pair of class names maps to one kind of child, built from the search name.
			// Unmatched class names go to the base search.
			List<UITechnologyElement> children = new List<UITechnologyElement>();			
			// Only one case can match, so a search yields at most one child; its name is passed on
			// without checking that such a child exists.
			switch(searchProperties.ClassName.Value) {
				case TestControlsHelper.DXClassNames.VerticalGridCell:
				case TestControlsHelper.DXClassNames.PropertyGridCell:
					children.Add(new VerticalGridCellTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridHeaderCell:
				case TestControlsHelper.DXClassNames.PropertyGridHeaderCell:
					children.Add(new VerticalGridHeaderCellTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridExpandButton:
				case TestControlsHelper.DXClassNames.PropertyGridExpandButton:
					children.Add(new VerticalGridExpandButtonTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridRowEdge:
				case TestControlsHelper.DXClassNames.PropertyGridRowEdge:
					children.Add(new VerticalGridRowEdgeTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridMultiEditorCellSeparator:
				case TestControlsHelper.DXClassNames.PropertyGridMultiEditorCellSeparator:
					children.Add(new VerticalGridMultiEditorCellSeparatorTechnologyElement(this, searchProperties.Name.Value));
					break;
			}
			// An empty list means no case matched, so the base search decides.
			return children.Count != 0 ? children.ToArray() : base.GetChildren(searchProperties);
		}
		/// <summary>
		/// Expanded, RowHeight, Fixed, ParentName, CellLengths and HeaderCellLengths each make
		/// their own remote call. Text, Style, ChildrenCount and VisibleIndex read VariableInfo
		/// instead. Values of type bool and int are returned boxed.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case TestControlsHelper.DXValues.Expanded: return Expanded;
				case TestControlsHelper.DXValues.Text: return Text;
				case TestControlsHelper.DXValues.Style: return Style;
				case TestControlsHelper.DXValues.Fixed: return Fixed;
				// ParentName is served by ParentRow, including its fallback to the parent
				// element's name.
				case TestControlsHelper.DXValues.ParentName: return ParentRow;
				case TestControlsHelper.DXValues.ChildrenCount: return ChildrenCount;
				case TestControlsHelper.DXValues.RowHeight: return RowHeight;
				case TestControlsHelper.DXValues.VisibleIndex: return VisibleIndex;
				case TestControlsHelper.DXValues.DraggingDestination: return DraggingDestination;
				// Cell lengths are reported only while the element type is Row. If SetElementType
				// sets any other type, this gives an empty string.
				case TestControlsHelper.DXValues.CellLengths: return ElementInfo.ElementType == VerticalGridElements.Row ? CellLengths : string.Empty;
				case TestControlsHelper.DXValues.HeaderCellLengths: return HeaderCellLengths;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
