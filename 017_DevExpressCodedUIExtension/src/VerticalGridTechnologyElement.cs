/*
 * Acts as the Coded UI root element for a vertical grid, and reaches the running grid over IPC
 * through the remote object found by window handle. GetChildFromPoint hit-tests a screen point and
 * wraps the result in the matching child element type. GetChildren builds children from the
 * searched class name, opens or finds the customization form, or locates an active editor from a
 * name that carries row, record and cell markers. GetActiveEditorName writes that marker format
 * and SetOwnerActiveEditorParameters reads it, so the two must change together. RecordWidth,
 * RowHeaderWidth and RecordsInterval are fetched remotely on every read.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridTechnologyElement : DXTechnologyElement {
		public VerticalGridTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.VerticalGrid; }
		}
		/// <summary>
		/// Both bounding rectangles are read, and the editor's top-left corner is turned into
		/// grid-relative coordinates, moved 2 pixels right, and hit-tested. For example, a grid at
		/// (100,50) and an editor at (230,80) give the point (132,30). Null is returned unless that
		/// point hits a Cell.
		/// </summary>
		public string GetActiveEditorName(DXTechnologyElement activeEditor) {
			int rectActiveEditorLeft, rectActiveEditorTop, rectVGLeft, rectVGTop, rectVGWidth, rectVGHeight, rectActiveEditorWidth, rectActiveEditorHeight;
			this.GetBoundingRectangle(out rectVGLeft, out rectVGTop, out rectVGWidth, out rectVGHeight);
			activeEditor.GetBoundingRectangle(out rectActiveEditorLeft, out rectActiveEditorTop, out rectActiveEditorWidth, out rectActiveEditorHeight);
			VerticalGridElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementFromPoint(WindowHandle, rectActiveEditorLeft - rectVGLeft + 2, rectActiveEditorTop - rectVGTop);
			return elementInfo.ElementType == VerticalGridElements.Cell ? activeEditor.ClassName + "[Row]" + elementInfo.RowName + "[RecordIndex]" + elementInfo.RecordIndex + "[CellIndex]" + elementInfo.CellIndex : null;
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// The screen point is changed in place to a grid-relative one before the remote hit
			// test.
			this.GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			VerticalGridElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementFromPoint(WindowHandle, pointX, pointY);
			switch(elementInfo.ElementType) {
				case VerticalGridElements.Row: return new VerticalGridRowTechnologyElement(this, elementInfo);
				case VerticalGridElements.CategoryRow: return new VerticalGridCategoryRowTechnologyElement(this, elementInfo);
				case VerticalGridElements.Cell: return new VerticalGridCellTechnologyElement(this, elementInfo);
				case VerticalGridElements.HeaderCell: return new VerticalGridHeaderCellTechnologyElement(this, elementInfo);
				case VerticalGridElements.ExpandButton: return new VerticalGridExpandButtonTechnologyElement(this, elementInfo);
				case VerticalGridElements.RecordValueEdge: return new VerticalGridRecordValueEdgeTechnologyElement(this, elementInfo);
				case VerticalGridElements.HeaderSeparator: return new VerticalGridHeaderSeparatorTechnologyElement(this, elementInfo);
				case VerticalGridElements.RowEdge: return new VerticalGridRowEdgeTechnologyElement(this, elementInfo);
				case VerticalGridElements.MultiEditorCellSeparator: return new VerticalGridMultiEditorCellSeparatorTechnologyElement(this, elementInfo);
				case VerticalGridElements.BandEdge: return new VerticalGridBandEdgeTechnologyElement(this, elementInfo);
				case VerticalGridElements.HeaderCellImage: return new VerticalGridHeaderCellImageTechnologyElement(this, elementInfo);
				// A miss, or any element type not listed, returns the grid itself.
				case VerticalGridElements.None: return this;
			}
			return this;
		}
		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> children = new List<UITechnologyElement>();			
			// Vertical-grid and property-grid class names map to the same element types, and each
			// child is built from the searched name.
			switch(searchProperties.ClassName.Value) {
				case TestControlsHelper.DXClassNames.VerticalGridRow:
				case TestControlsHelper.DXClassNames.PropertyGridRow:
					children.Add(new VerticalGridRowTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridCategoryRow:
				case TestControlsHelper.DXClassNames.PropertyGridCategoryRow:
					children.Add(new VerticalGridCategoryRowTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridBandEdge:
				case TestControlsHelper.DXClassNames.PropertyGridBandEdge:
					children.Add(new VerticalGridBandEdgeTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridHeaderSeparator:
				case TestControlsHelper.DXClassNames.PropertyGridHeaderSeparator:
					children.Add(new VerticalGridHeaderSeparatorTechnologyElement(this, searchProperties.Name.Value));
					break;
				case TestControlsHelper.DXClassNames.VerticalGridRecordValueEdge:
				case TestControlsHelper.DXClassNames.PropertyGridRecordValueEdge:
					children.Add(new VerticalGridRecordValueEdgeTechnologyElement(this, searchProperties.Name.Value));
					break;			
				case TestControlsHelper.DXClassNames.CustomizationForm:
					// If the first request gives a zero handle it is made once more; a zero handle
					// on both tries adds no child.
					IntPtr ownerHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetCustomizationFormHandleOrShowIt(WindowHandle);
					if(ownerHandle == IntPtr.Zero) {
						ownerHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetCustomizationFormHandleOrShowIt(WindowHandle);
					}
					if(ownerHandle != IntPtr.Zero) {
						children.Add(UIElementFactory.GetUIElement(ownerHandle));
					}
					break;
			}
			// The active-editor lookup runs only when nothing has matched yet and the name holds
			// all three markers that GetActiveEditorName writes.
			if(children.Count == 0
				&& searchProperties.Name.Value != null
				&& searchProperties.Name.Value.Contains("[Row]") && searchProperties.Name.Value.Contains("[RecordIndex]") && searchProperties.Name.Value.Contains("[CellIndex]")) {
				string rowName = string.Empty;
				int recordIndex, cellIndex;
				SetOwnerActiveEditorParameters(searchProperties.Name.Value, out rowName, out recordIndex, out cellIndex);
				IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).VerticalGridMethods.GetVerticalGridActiveEditorHandleOrSetActiveEditor(this.windowHandleInternal, rowName, recordIndex, cellIndex);
				// If the first lookup gives a zero handle, the code waits 50 ms and asks one more
				// time; a zero handle on the second try adds no child.
				if(activeEditorHandle == IntPtr.Zero) {
					System.Threading.Thread.Sleep(50);
					activeEditorHandle = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).VerticalGridMethods.GetVerticalGridActiveEditorHandleOrSetActiveEditor(this.windowHandleInternal, rowName, recordIndex, cellIndex);
				}
				if(activeEditorHandle != IntPtr.Zero) {
					children.Add(UIElementFactory.GetUIElement(activeEditorHandle));
				}
			}
			// An empty list passes the search on to the base class.
			return children.Count != 0 ? children.ToArray() : base.GetChildren(searchProperties);
		}
		/// <summary>
		/// This reverses GetActiveEditorName's format and ignores the class-name prefix before
		/// "[Row]". For example, "TextEdit[Row]price[RecordIndex]2[CellIndex]0" gives row "price",
		/// record 2 and cell 0.
		/// </summary>
		protected void SetOwnerActiveEditorParameters(string editorName, out string rowName, out int recordIndex, out int cellIndex) {
			rowName = Utilities.GetStringBetweenTwoSubstrings(editorName, "[Row]", "[RecordIndex]");
			string gridRecord = Utilities.GetStringBetweenTwoSubstrings(editorName, "[RecordIndex]", "[CellIndex]");
			string gridCell = Utilities.GetStringBetweenTwoSubstrings(editorName, "[CellIndex]", null);
			recordIndex = CodedUIUtils.ConvertFromString<int>(gridRecord);
			cellIndex = CodedUIUtils.ConvertFromString<int>(gridCell);
		}
		public void PostEditor() {
			// The grid's PostEditor() method is run through the remote object's RunMethod.
			IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, "PostEditor()", true);
		}
		/// <summary>
		/// Each of these three properties reads a value from the remote grid as a string and
		/// converts it to int on every access, so nothing is cached.
		/// </summary>
		public int RecordWidth { get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, TestControlsHelper.DXPropertyNames.RecordWidth)); } }
		public int RowHeaderWidth { get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, TestControlsHelper.DXPropertyNames.RowHeaderWidth)); } }
		public int RecordsInterval { get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, TestControlsHelper.DXPropertyNames.RecordsInterval)); } }
		/// <summary>
		/// Only the three layout values are answered here; every other name goes to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case TestControlsHelper.DXValues.RecordWidth: return RecordWidth;
				case TestControlsHelper.DXValues.RowHeaderWidth: return RowHeaderWidth;
				case TestControlsHelper.DXValues.RecordsInterval: return RecordsInterval;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
