/*
 * Models one tree list cell for Coded UI automation. The cell is identified by the element info
 * built by the base class plus a column name. Its display text, value, selection and focus are
 * read from the cached VariableInfo that the base class fetches over IPC. Focusing the cell and
 * reaching its in-place editor are remote TreeListMethods calls that take this cell's ElementInfo.
 * GetPropertyValue maps recorded property names onto these members, and GetChildren exposes the
 * active editor as the cell's only child.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension;
using DevExpress.CodedUIExtension.Editors;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class TreeListCellTechnologyElement : TreeListNodeChildBaseTechnologyElement {
		public TreeListCellTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
			: base(treeList, elementInfo) {
		}
		public TreeListCellTechnologyElement(TreeListNodeTechnologyElement parent, string name)
			: base(parent, name) {
		}
		/// <summary>
		/// The base class fills the info first. The full name is then stored as ColumnName, which
		/// GetName returns, so a cell rebuilt from its name reports that same name.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
			base.FillElementInfoFromName(name, ref elementInfo);
			elementInfo.ColumnName = name;
		}
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.Cell;
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.TreeListCell;
			}
		}
		protected override string GetName() {
			return ElementInfo.ColumnName;
		}
		/// <summary>
		/// The friendly name is the displayed text, so it follows the cell's content, while Name
		/// stays fixed at the column name.
		/// </summary>
		protected override string GetFriendlyName() {
			return Text;
		}
		public override string Text {
			get {
				return VariableInfo.DisplayText;
			}
		}
		public override string ValueAsString {
			get {
				return VariableInfo.Value.ValueAsString;
			}
		}
		/// <summary>
		/// Unlike ValueAsString, which returns the raw string, this converts the remote value
		/// through CodedUIUtils.GetValue.
		/// </summary>
		public object Value {
			get {
				return CodedUIUtils.GetValue(VariableInfo.Value);
			}
		}
		public override string ClassName {
			get {
				return "TreeListCell";
			}
		}
		/// <summary>
		/// Passes this cell's ElementInfo to GetSetFocusedCell. The tree list's FocusedCell passes
		/// a fresh info to the same method and reads back the result.
		/// </summary>
		public override void SetFocus() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetSetFocusedCell(WindowHandle, ElementInfo);
		}
		/// <summary>
		/// Asks the remote side for the active editor's handle, or to show the editor. If the
		/// handle is zero, it waits 50 ms and asks once more. A second zero handle gives null.
		/// </summary>
		public DXTechnologyElement ActiveEditor {
			get {
				IntPtr handle = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetActiveEditorHandleOrShowIt(WindowHandle, ElementInfo);
				if(handle == IntPtr.Zero) {
					System.Threading.Thread.Sleep(50);
					handle = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetActiveEditorHandleOrShowIt(WindowHandle, ElementInfo);
				}
				if(handle != IntPtr.Zero) {
					return UIElementFactory.GetUIElement(handle);
				}
				return null;
			}
		}
		public bool Selected {
			get {
				return VariableInfo.Selected;
			}
		}
		public override bool Focused {
			get {
				return VariableInfo.Focused;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "ValueAsString":
					return ValueAsString;
				case "Text":
					return Text;
				case "Value":
					return Value;
				case "Selected":
					return Selected;
				case "HasFocus":
					return Focused;
				case "ColumnName":
					return ElementInfo.ColumnName;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
		/// <summary>
		/// The search properties are ignored. The result always holds exactly one entry, the active
		/// editor, and that entry is null when no editor handle is obtained.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> foundElements = new List<UITechnologyElement>();
			foundElements.Add(ActiveEditor);
			return foundElements.ToArray();
		}
		/// <summary>
		/// The editor argument is not used; the name comes only from this cell's location. For
		/// example, hierarchy values 0, 2, 1 and column "Name" give "[Node]0-2-1[Column]Name". An
		/// empty hierarchy gives "[Node][Column]Name".
		/// </summary>
		public string GetActiveEditorName(DXTechnologyElement editor) {
			string nodesString = string.Empty;			
			for(int i = 0; i < ElementInfo.NodesHierarchy.Length; i++) {
				nodesString = nodesString + ElementInfo.NodesHierarchy[i].ToString() + (i == ElementInfo.NodesHierarchy.Length - 1 ? string.Empty : "-");
			}
			return "[Node]" + nodesString + "[Column]" + ElementInfo.ColumnName;
		}
		/// <summary>
		/// A query with no class name value matches any child. Otherwise the class names are
		/// compared, and a base class name is also accepted.
		/// </summary>
		public override bool CompareChildQueryId(DXTechnologyElement child, SearchProperties childSearchProperties, SearchProperties otherSearchProperties) {
			if(otherSearchProperties.ClassName.Value == null) return true;
			return ClassNames.CompareClassNameOrBaseClassName(childSearchProperties.ClassName, otherSearchProperties.ClassName);			
		}
	}
}
