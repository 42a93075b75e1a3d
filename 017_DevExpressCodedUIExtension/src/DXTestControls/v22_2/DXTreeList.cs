/*
 * Wraps a tree list control for UI tests. Two routes are used. The focused cell, active editor and
 * PostEditor go through the TreeListTechnologyElement from the UITechnologyElement property.
 * Column names, node state, cell values and the selection go through the IpcConnectionHelper for
 * the control's window handle. Nodes are addressed by int arrays: the first entry is a top-level
 * index, and each later entry is a child index under the node before it. These arrays travel in a
 * TreeListElementInfo together with the element type and column name. The nested
 * TreeListSelection, created once per tree list, reads and writes selected nodes as such infos.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXTreeList : DXTestControl {
        /// <summary>
        /// Keys for this control's properties; LeftCoord and TopVisibleNodeIndex are read and
        /// written with them directly.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string FilterString = "FilterString";
            public const string FilterActive = "FilterActive";
            public const string FocusedCell = "FocusedCell";
            public const string NodesCount = "NodesCount";
            public const string Columns = "Columns";
            public const string ColumnsNames = "ColumnsNames";
            public const string ActiveEditor = "ActiveEditor";
            public const string Nodes = "Nodes";
            public const string LeftCoord = "LeftCoord";
            public const string TopVisibleNodeIndex = "TopVisibleNodeIndex";
        }
        /// <summary>
        /// Cache for Selection; it is built on the first access and then reused.
        /// </summary>
        protected TreeListSelection selectionInternal = null;
        public DXTreeList() : this(null) { }
        public DXTreeList(UITestControl testControl) : base(testControl) { }

        public DXTreeList(UITestControl parent, string name, string className, int hierarchyLevel)
          : base(parent, name, className, hierarchyLevel) { }
 
        public override string FilterString {
            get {
                return base.FilterString;
            }
            set {
                base.FilterString = value;
            }
        }

        public override bool FilterActive {
            get {
                return base.FilterActive;
            }
            set {
                base.FilterActive = value;
            }
        }

        /// <summary>
        /// The getter wraps the element's focused cell. The setter ignores this tree list's element
        /// and asks the given cell's own element to take focus, so a null value throws.
        /// </summary>
        public DXTreeListCell FocusedCell {
            get {
                TreeListTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListTechnologyElement;
                if(element != null) {
                    return FromDXTechnologyElement<DXTreeListCell>(element.FocusedCell);
                }
                return null;
            }
            set {
                TreeListCellTechnologyElement element = value.GetProperty(PropertyNames.UITechnologyElement) as TreeListCellTechnologyElement;
                if(element != null) {
                    element.SetFocus();
                }
            }
        }
        public DXTestControl ActiveEditor {
            get {
                TreeListTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListTechnologyElement;
                if(element != null) {
                    // The editor is wrapped as a general test control, so it can act as the
                    // editor that is actually active.
                    return FromDXTechnologyElement<DXTestControl>(element.ActiveEditor);
                }
                return null;
            }
        }

        /// <summary>
        /// Does nothing when the control has no tree list element.
        /// </summary>
        public void PostEditor() {
            TreeListTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListTechnologyElement;
            if(element != null) {
                element.PostEditor();
            }
        }

        /// <summary>
        /// Builds one header per name, in the order the names are returned; null names give an
        /// empty array, not null.
        /// </summary>
        public DXTreeListColumnHeader[] Columns {
            get {
                string[] columnsNames = this.ColumnsNames;
                if(columnsNames != null) {
                    List<DXTreeListColumnHeader> result = new List<DXTreeListColumnHeader>();
                    foreach(string colName in columnsNames) {
                        result.Add(new DXTreeListColumnHeader(this, colName));
                    }
                    return result.ToArray();
                }
                return new DXTreeListColumnHeader[0];
            }
        }

        public string[] ColumnsNames {
            get {
                IntPtr windowHandle = (IntPtr)GetProperty("WindowHandle");
                IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(windowHandle);
                // Fetched remotely on each access, so Columns always reflects the current column
                // set.
                return hlp.TreeListMethods.GetColumnsNames(windowHandle);
            }
        }

        public override int NodesCount {
            get {
                return base.NodesCount;
            }
        }
        /// <summary>
        /// Reads NodesCount once and creates wrappers for indices 0 to count - 1; for example, a
        /// count of 3 gives GetNode(0), GetNode(1) and GetNode(2).
        /// </summary>
        public DXTreeListNode[] Nodes {
            get {
                int count = NodesCount;
                DXTreeListNode[] result = new DXTreeListNode[count];
                for(int i = 0; i < result.Length; i++) {
                    result[i] = new DXTreeListNode(this, i);
                }
                return result;
            }
        }
        /// <summary>
        /// Builds a search wrapper and returns it only if Exists finds it, so a tree list without
        /// an auto filter row gives null.
        /// </summary>
        public DXTreeListAutoFilterRow AutoFilterRow {
            get {
                DXTreeListAutoFilterRow afRow = new DXTreeListAutoFilterRow(this);
                if(afRow.Exists)
                    return afRow;
                return null;
            }
        }
        /// <summary>
        /// The index is not checked against NodesCount here.
        /// </summary>
        public DXTreeListNode GetNode(int index) {
            return new DXTreeListNode(this, index);
        }

        public TreeListSelection Selection {
            get {
                if(selectionInternal == null) {
                    selectionInternal = new TreeListSelection(this);
                }
                return selectionInternal;
            }
        }

        public int LeftCoord {
            get {
                return (int)GetProperty(PropertyNames.LeftCoord);
            }
            set {
                SetProperty(PropertyNames.LeftCoord, value);
            }
        }

        public int TopVisibleNodeIndex {
            get {
                return (int)GetProperty(PropertyNames.TopVisibleNodeIndex);
            }
            set {
                SetProperty(PropertyNames.TopVisibleNodeIndex, value);
            }
        }

        public bool GetNodeChecked(int[] nodeHierarchy) {
            // The column name is null because the query is for the node, not one of its cells; for
            // example, {2, 0} is the first child of the third top-level node.
            return GetVariableInfo(nodeHierarchy, null, TreeListElements.Node).Checked;
        }

        public void SetNodeChecked(int[] nodeHierarchy, bool value) {
            // PropertyForSet marks which field of the info is to be applied, so the other fields
            // of the new info are not applied.
            SetVariableInfo(nodeHierarchy, null, TreeListElements.Node,
                new TreeListElementVariableInfo() { Checked = value, PropertyForSet = TreeListPropertiesForSet.Checked });
        }

        public bool GetNodeExpanded(int[] nodeHierarchy) {
            return GetVariableInfo(nodeHierarchy, null, TreeListElements.Node).Expanded;
        }
        public void SetNodeExpanded(int[] nodeHierarchy, bool value) {
            SetVariableInfo(nodeHierarchy, null, TreeListElements.Node,
                new TreeListElementVariableInfo() { Expanded = value, PropertyForSet = TreeListPropertiesForSet.Expanded });
        }
        public int GetChildNodesCount(int[] nodeHierarchy) {
            // Counts the children of the addressed node, read from the NodesCount field of its
            // info.
            return GetVariableInfo(nodeHierarchy, null, TreeListElements.Node).NodesCount;
        }
        public string GetCellText(int[] nodeHierarchy, string columnName) {
            return GetVariableInfo(nodeHierarchy, columnName, TreeListElements.Cell).DisplayText;
        }
        public object GetCellValue(int[] nodeHierarchy, string columnName) {
            // The value comes back wrapped and is unwrapped with CodedUIUtils.GetValue;
            // SetCellValue wraps it in a ValueStruct on the way in.
            return CodedUIUtils.GetValue(this.GetVariableInfo(nodeHierarchy, columnName, TreeListElements.Cell).Value);
        }
        public void SetCellValue(int[] nodeHierarchy, string columnName, object value) {
            this.SetVariableInfo(nodeHierarchy, columnName, TreeListElements.Cell,
                new TreeListElementVariableInfo() { Value = new ValueStruct(value), PropertyForSet = TreeListPropertiesForSet.Value });
        }

        /// <summary>
        /// A zero window handle gives a new empty info, so the getters above then return its
        /// defaults, such as false for Checked and null for DisplayText.
        /// </summary>
        protected TreeListElementVariableInfo GetVariableInfo(int[] nodeHierarchy, string columnName, TreeListElements elementType) {
            IntPtr treeListHandle = (IntPtr)GetProperty("WindowHandle");
            if(treeListHandle != IntPtr.Zero) {
                IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                return hlp.TreeListMethods.GetTreeListElementVariableInfo(treeListHandle,
                    new TreeListElementInfo() { NodesHierarchy = nodeHierarchy, ElementType = elementType, ColumnName = columnName });
            }
            return new TreeListElementVariableInfo();
        }
        /// <summary>
        /// With a zero window handle, nothing is sent and no error is raised.
        /// </summary>
        protected void SetVariableInfo(int[] nodeHierarchy, string columnName, TreeListElements elementType, TreeListElementVariableInfo variableInfo) {
            IntPtr treeListHandle = (IntPtr)GetProperty("WindowHandle");
            if(treeListHandle != IntPtr.Zero) {
                IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                hlp.TreeListMethods.ApplyTreeListElementVariableInfo(treeListHandle,
                    new TreeListElementInfo() { NodesHierarchy = nodeHierarchy, ElementType = elementType, ColumnName = columnName }, variableInfo);
            }
        }

        /// <summary>
        /// Reads and writes the selection as node hierarchies. The window handle is captured once
        /// in the constructor and used for every later call.
        /// </summary>
        public class TreeListSelection {
            protected IntPtr treeListHandle = IntPtr.Zero;
            protected DXTreeList treeList = null;
            public TreeListSelection(DXTreeList treeList) {
                this.treeListHandle = (IntPtr)treeList.GetProperty("WindowHandle");
                this.treeList = treeList;
            }
            public bool IsMultiSelect {
                get {
                    IpcConnectionHelper helper = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                    // The option is read by its dotted property path as a string and converted to
                    // bool.
                    string multiSelect = helper.GetProperty(treeListHandle, "OptionsSelection.MultiSelect");
                    return CodedUIUtils.ConvertFromString<bool>(multiSelect);
                }
            }
            /// <summary>
            /// Each index lookup fetches the whole selection again; a negative or too-large index
            /// gives null.
            /// </summary>
            public DXTreeListNode this[int index] {
                get {
                    DXTreeListNode[] selection = this.Get();
                    if(index >= 0 && index < selection.Length) {
                        return selection[index];
                    }
                    return null;
                }
            }
            /// <summary>
            /// Counts the raw infos from the control, so it can exceed Get's length when some infos
            /// have no hierarchy.
            /// </summary>
            public int Count {
                get {
                    IpcConnectionHelper helper = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                    TreeListElementInfo[] selection = helper.TreeListMethods.GetSelectedNodes(treeListHandle);
                    return selection != null ? selection.Length : 0;
                }
            }
            public void Clear() {
                // A null array makes SetSelection send an empty array.
                this.SetSelection(null);
            }
            public void Set(DXTreeListNode[] nodes) {
                this.SetSelection(nodes);
            }
            public void Set(DXTreeListNode node) {
                this.SetSelection(new DXTreeListNode[] { node });
            }
            public DXTreeListNode[] Get() {
                IpcConnectionHelper helper = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                TreeListElementInfo[] selection = helper.TreeListMethods.GetSelectedNodes(treeListHandle);
                // A null or empty result gives an empty array, never null.
                if(selection != null && selection.Length > 0) {
                    List<DXTreeListNode> result = new List<DXTreeListNode>();
                    foreach(TreeListElementInfo el in selection) {
                        // Infos without a hierarchy resolve to null and are left out of the
                        // result.
                        DXTreeListNode node = GetNodeFromInfo(treeList, el);
                        if(node != null) {
                            result.Add(node);
                        }
                    }
                    return result.ToArray();
                }
                return new DXTreeListNode[0];
            }
            /// <summary>
            /// Walks the hierarchy from the top-level node through GetChildNode; for example, {1,
            /// 3, 0} is GetNode(1), then its child 3, then that node's child 0. A null or empty
            /// hierarchy gives null.
            /// </summary>
            protected DXTreeListNode GetNodeFromInfo(DXTreeList treeList, TreeListElementInfo nodeInfo) {
                if(nodeInfo.NodesHierarchy != null && nodeInfo.NodesHierarchy.Length > 0) {
                    DXTreeListNode node = treeList.GetNode(nodeInfo.NodesHierarchy[0]);
                    for(int i = 1; i < nodeInfo.NodesHierarchy.Length; i++) {
                        node = node.GetChildNode(nodeInfo.NodesHierarchy[i]);
                    }
                    return node;
                }
                return null;
            }
            /// <summary>
            /// A node whose property is not a node element gives a new empty info, which
            /// SetSelection drops when its hierarchy is null.
            /// </summary>
            protected TreeListElementInfo GetInfoFromNode(DXTreeListNode node) {
                TreeListNodeTechnologyElement element = node.GetProperty(PropertyNames.UITechnologyElement) as TreeListNodeTechnologyElement;
                if(element != null) {
                    return element.ElementInfo;
                }
                return new TreeListElementInfo();
            }
            /// <summary>
            /// Nodes that cannot supply a hierarchy are skipped, so the sent array can be shorter
            /// than nodes, or empty.
            /// </summary>
            protected void SetSelection(DXTreeListNode[] nodes) {
                List<TreeListElementInfo> list = new List<TreeListElementInfo>();
                if(nodes != null) {
                    foreach(DXTreeListNode node in nodes) {
                        TreeListElementInfo elInfo = GetInfoFromNode(node);
                        if(elInfo.NodesHierarchy != null)
                            list.Add(elInfo);
                    }
                }
                IpcConnectionHelper helper = IpcConnectionHelper.GetRemoteObject(treeListHandle);
                helper.TreeListMethods.SetSelectedNodes(treeListHandle, list.ToArray());
            }
        }
    }
}
