/*
 * Exposes a DevExpress tree list control and its visual parts to Coded UI.
 * TreeListTechnologyElement wraps the control's window handle. It hit-tests screen points into
 * typed part elements, builds parts from a searched class name and name, and reads control
 * properties as strings over IPC, which it converts with CodedUIUtils.
 * TreeListElementBaseTechnologyElement is the base for parts that have no window of their own. It
 * keeps the owning tree list and an ElementInfo that identifies the part on the remote side. It
 * places the part on screen by offsetting the part's rectangle, which is relative to the tree
 * list, by the tree list's bounds. It caches the part's changing state for at least 40 ms.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.Editors;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class TreeListTechnologyElement : DXTechnologyElement {		
		public TreeListTechnologyElement(IntPtr windowHandle) 
			: base(windowHandle) {			
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.TreeList;
			}
		}
		/// <summary>
		/// Returns the editor's class name. The cell's method of the same name instead builds a
		/// node and column location string.
		/// </summary>
		public string GetActiveEditorName(DXTechnologyElement activeEditor) {
			return activeEditor.ClassName;
		}		
		/// <summary>
		/// Hit-tests at the editor's top-left corner after converting it from screen to tree-list
		/// coordinates. A cell at that point becomes the editor's parent; otherwise the tree list
		/// itself is the parent.
		/// </summary>
		public DXTechnologyElement GetActiveEditorParent(DXTechnologyElement activeEditor) {
			int left, top, width, height;
			activeEditor.GetBoundingRectangle(out left, out top, out width, out height);
			GetRelativePointFromScreenPoint(ref left, ref top);
			TreeListElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListElementFromPoint(WindowHandle, left, top);
			if(elementInfo.ElementType == TreeListElements.Cell) {
				return new TreeListCellTechnologyElement(this, elementInfo);
			}
			return this;
		}
		/// <summary>
		/// The point is converted in place to tree-list coordinates before the remote hit test.
		/// Each element type maps to its own wrapper, except the five filter panel parts, which
		/// share one wrapper. Any other type returns the tree list itself.
		/// </summary>
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			TreeListElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListElementFromPoint(WindowHandle, pointX, pointY);		   
			switch(elementInfo.ElementType) {
				case TreeListElements.Cell:
					return new TreeListCellTechnologyElement(this, elementInfo);
				case TreeListElements.ColumnHeader:
					return new TreeListColumnHeaderTechnologyElement(this, elementInfo);
				case TreeListElements.ColumnHeaderEdge:
					return new TreeListColumnHeaderEdgeTechnologyElement(this, elementInfo);
				case TreeListElements.ColumnFilterButton:
					return new TreeListColumnFilterButtonTechnologyElement(this, elementInfo);
				case TreeListElements.Node:
					return new TreeListNodeTechnologyElement(this, elementInfo);
				case TreeListElements.NodeButton:
					return new TreeListNodeButtonTechnologyElement(this, elementInfo);
				case TreeListElements.NodeCheckBox:
					return new TreeListNodeCheckBoxTechnologyElement(this, elementInfo);
				case TreeListElements.NodeSelectImage:
					return new TreeListNodeSelectImageTechnologyElement(this, elementInfo);
				case TreeListElements.NodeStateImage:
					return new TreeListNodeStateImageTechnologyElement(this, elementInfo);
				case TreeListElements.Indicator:
					return new TreeListRowIndicatorTechnologyElement(this, elementInfo);
				case TreeListElements.IndicatorEdge:
					return new TreeListRowIndicatorEdgeTechnologyElement(this, elementInfo);
				case TreeListElements.TopFixedContent:
					return new TreeListFixedColumnsDivTechnologyElement(this, elementInfo);
				case TreeListElements.SummaryFooter:
					return new TreeListSummaryFooterTechnologyElement(this, elementInfo);
				case TreeListElements.SummaryFooterCell:
					return new TreeListSummaryFooterCellTechnologyElement(this, elementInfo);
				case TreeListElements.ColumnFooter:
					return new TreeListRowFooterTechnologyElement(this, elementInfo);
				case TreeListElements.ColumnFooterCell:
					return new TreeListRowFooterCellTechnologyElement(this, elementInfo);
				case TreeListElements.AutoFilterRow:
					return new TreeListAutoFilterRowTechnologyElement(this, elementInfo);
				case TreeListElements.FilterPanel:
					return new TreeListFilterPanelTechnologyElement(this, elementInfo);
				case TreeListElements.FilterPanelButton:
				case TreeListElements.FilterPanelCloseButton:
				case TreeListElements.FilterPanelAnd:
				case TreeListElements.FilterPanelOr:
				case TreeListElements.FilterPanelBracket:
					return new TreeListFilterPanelElementTechnologyElement(this, elementInfo);
				default:
					return this;
			}
		}
		/// <summary>
		/// Parts are created straight from the searched Name value, and nothing checks that they
		/// exist. Both fixed-div class names map to one wrapper. The customization form is added
		/// only when the remote side returns a non-zero handle. When nothing was added, because the
		/// class name is unknown or the form has no handle, the base search runs instead.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> foundElements = new List<UITechnologyElement>();
			string className = searchProperties.ClassName.Value;
			switch(className) {
				case "TreeListColumnHeader":
					foundElements.Add(new TreeListColumnHeaderTechnologyElement(this, searchProperties.Name.Value ));
					break;
				case "TreeListNode":
					foundElements.Add(new TreeListNodeTechnologyElement(this, searchProperties.Name.Value ));
					break;
				case "TreeListAutoFilterRow":
					foundElements.Add(new TreeListAutoFilterRowTechnologyElement(this, searchProperties.Name.Value ));
					break;
				case "TreeListFixedLeftDiv":
				case "TreeListFixedRightDiv":
					foundElements.Add(new TreeListFixedColumnsDivTechnologyElement(this, searchProperties.Name.Value ));
					break;
				case "TreeListSummaryFooter":
					foundElements.Add(new TreeListSummaryFooterTechnologyElement(this, searchProperties.Name.Value));
					break;
				case "TreeListFilterPanel":
					foundElements.Add(new TreeListFilterPanelTechnologyElement(this, searchProperties.Name.Value ));
					break;
				case "CustomizationForm":
					IntPtr handle = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetCustomizationFormHandle(WindowHandle);
					if(handle != IntPtr.Zero) {
						foundElements.Add(UIElementFactory.GetUIElement(handle));
					}
					break;
			}
			if(foundElements.Count > 0) return foundElements.ToArray();
			return base.GetChildren(searchProperties);
		}
		/// <summary>
		/// Reads the remote "ActiveFilterEnabled" string and parses it as a bool.
		/// </summary>
		public bool FilterActive {
			get {
				return CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "ActiveFilterEnabled"));
			}
		}
		public string FilterString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "ActiveFilterString");
			}
		}
		/// <summary>
		/// Sends a fresh element info and uses the info that comes back. A result that is not a
		/// cell gives null.
		/// </summary>
		public TreeListCellTechnologyElement FocusedCell {
			get {
				TreeListElementInfo elementInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetSetFocusedCell(WindowHandle, new TreeListElementInfo());
				if(elementInfo.ElementType == TreeListElements.Cell) {
					return new TreeListCellTechnologyElement(this, elementInfo);
				}
				return null;
			}
		}
		/// <summary>
		/// Unlike the cell's ActiveEditor, this makes a single call that neither shows the editor
		/// nor retries, so it returns null when no editor is open.
		/// </summary>
		public DXTechnologyElement ActiveEditor {
			get {
				IntPtr handle = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetActiveEditorHandle(WindowHandle);
				if(handle != IntPtr.Zero) {
					return UIElementFactory.GetUIElement(handle);
				}
				return null;
			}
		}
		public void PostEditor() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, "PostEditor()", true);
		}
		/// <summary>
		/// Uses GetProperty with the "Nodes.Count" path, where the neighbouring properties use
		/// GetPropertyFast with a single name.
		/// </summary>
		public int NodesCount {
			get {
				return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Nodes.Count"));
			}
		}
		public int LeftCoord {
			get {
				return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "LeftCoord"));
			}
		}
		public int TopVisibleNodeIndex {
			get {
				return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "TopVisibleNodeIndex"));
			}
		}
		/// <summary>
		/// Names not listed here, including those of the cell and part elements, fall through to
		/// the base lookup.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "FilterString":
					return FilterString;
				case "FilterActive":
					return FilterActive;
				case "NodesCount":
					return NodesCount;
				case "LeftCoord":
					return LeftCoord;
				case "TopVisibleNodeIndex":
					return TopVisibleNodeIndex;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}

	/// <summary>
	/// Derived parts supply how a name fills ElementInfo and which element type they are. All
	/// remote calls identify the part by ElementInfo, sent together with the tree list's window
	/// handle.
	/// </summary>
	[ComVisible(true)]
	public abstract class TreeListElementBaseTechnologyElement : NotControlBasedTechnologyElement {
		protected TreeListTechnologyElement treeListInternal;
		/// <summary>
		/// This is a public field so that the constructors can pass it by ref to
		/// FillElementInfoFromName and SetElementType.
		/// </summary>
		public TreeListElementInfo ElementInfo; 
		/// <summary>
		/// The minimum age in milliseconds before VariableInfo is fetched again from the remote
		/// side.
		/// </summary>
		protected const int VariableInfoMinUpdatingInterval = 40;
		/// <summary>
		/// Starts at DateTime's default value, so the first VariableInfo read always finds the
		/// cache stale.
		/// </summary>
		DateTime lastUpdateTime;
		TreeListElementVariableInfo variableInfoInternal;		
		public TreeListElementBaseTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
			: base(treeList) {
			this.treeListInternal = treeList;
			this.ElementInfo = elementInfo;
		}
		/// <summary>
		/// Order matters: the chained constructor stores an empty info, then the name fills it,
		/// then the type is set. Both are virtual calls made from a constructor, so derived
		/// overrides run before the derived constructor bodies. They must not rely on fields that
		/// those bodies set.
		/// </summary>
		public TreeListElementBaseTechnologyElement(TreeListTechnologyElement treeList, string name)
			: this(treeList, new TreeListElementInfo()) {
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}
		/// <summary>
		/// The tree list is taken from the parent. parentInternal is set before the fill and type
		/// hooks run, so it is already available to them.
		/// </summary>
		public TreeListElementBaseTechnologyElement(TreeListElementBaseTechnologyElement parent, string name)
			: this(parent.TreeList, new TreeListElementInfo()) {
			this.parentInternal = parent;
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}	   
		public TreeListTechnologyElement TreeList {
			get { return treeListInternal; }
		}
		/// <summary>
		/// The cell overrides this to return its column name.
		/// </summary>
		protected override string GetName() {
			return nameInternal;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		/// <summary>
		/// The parent is resolved lazily. SetParentAndHierarchyLevel runs on the first read while
		/// wasParentAsked is false.
		/// </summary>
		public override UITechnologyElement Parent {
			get {
				if(!wasParentAsked) SetParentAndHierarchyLevel();
				return parentInternal;
			}
		}
		/// <summary>
		/// When the remote side returns no rectangle, the element is made visible, the code waits
		/// 50 ms and asks once more. The result can still be null.
		/// </summary>
		public override string ElementRectangleAsString {
			get {
				string rectangleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListElementRectangle(WindowHandle, ElementInfo);
				if(rectangleAsString == null) {
					this.MakeVisible();
					System.Threading.Thread.Sleep(50);
					rectangleAsString = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListElementRectangle(WindowHandle, ElementInfo);
				}
				return rectangleAsString;
			}
		}
		/// <summary>
		/// Starts from the tree list's own bounds, so a null string yields the whole tree list's
		/// rectangle. For example, a tree list at left 100 and top 200 with a relative rectangle
		/// Left 10, Top 20, Width 50, Height 18 gives left 110, top 220, width 50 and height 18.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top,
			out int width, out int height) {
			TreeList.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null) return;
			Rectangle rect = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left = left + rect.Left;
			top = top + rect.Top;
			width = rect.Width;
			height = rect.Height;
		}
		public abstract void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo);
		public abstract void SetElementType(ref TreeListElementInfo elementInfo);
		/// <summary>
		/// Refetches when more than 40 ms have passed or when the cached info reports the element
		/// as not found, and otherwise returns the cached copy. Reads at 0 ms and 30 ms share one
		/// fetch, and a read at 45 ms fetches again. On the first read the time test is true, so
		/// the || stops before the unfetched cache is examined.
		/// </summary>
		public TreeListElementVariableInfo VariableInfo {
			get {
				if((DateTime.Now - lastUpdateTime).TotalMilliseconds > VariableInfoMinUpdatingInterval || !variableInfoInternal.IsElementFound) {
					lastUpdateTime = DateTime.Now;
					variableInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListElementVariableInfo(WindowHandle, ElementInfo);
				}
				return variableInfoInternal;
			}
		}
		/// <summary>
		/// Asks the remote side to make this part visible. ElementRectangleAsString calls it when
		/// no rectangle comes back.
		/// </summary>
		public void MakeVisible() {
			IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.MakeTreeListElementVisible(WindowHandle, ElementInfo);
		}
	}
}
