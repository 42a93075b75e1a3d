/*
 * Represents one cell in a node's row footer, identified by the row's node path and a column name.
 * Built from element info, it rebuilds its row footer parent with the same node path. Built by
 * name, it copies the node path from the row footer it is given. Text, value string and value come
 * from VariableInfo, and the display text also serves as the friendly name.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListRowFooterCellTechnologyElement : TreeListElementBaseTechnologyElement {
        public TreeListRowFooterCellTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) {
            TreeListElementInfo info = new TreeListElementInfo();
            info.NodesHierarchy = elementInfo.NodesHierarchy;
            info.ElementType = TreeListElements.TreeListRowFooter;
            parentInternal = new TreeListRowFooterTechnologyElement(treeList, info);
        }
        public TreeListRowFooterCellTechnologyElement(TreeListRowFooterTechnologyElement parent, string name)
            : base(parent, name) { }
        /// <summary>
        /// The node path is copied only from a row footer parent; the column name is always set
        /// from the name.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            if(Parent is TreeListRowFooterTechnologyElement) {
                elementInfo.NodesHierarchy = (Parent as TreeListRowFooterTechnologyElement).ElementInfo.NodesHierarchy;
            }
            elementInfo.ColumnName = name;
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListRowFooterCell;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListRowFooterCell; }
        }
        protected override string GetName() {
            return ElementInfo.ColumnName;
        }
        /// <summary>
        /// Uses the display text, so the friendly name changes with the cell content.
        /// </summary>
        protected override string GetFriendlyName() {
            return Text;
        }
        public override string Text { get { return VariableInfo.DisplayText; } }
        public override string ValueAsString { get { return VariableInfo.Value.ValueAsString; } }
        /// <summary>
        /// Converts the remote value through CodedUIUtils.GetValue, while ValueAsString returns its
        /// string form.
        /// </summary>
        public object Value { get { return CodedUIUtils.GetValue(this.VariableInfo.Value); } }
        public override string ClassName { get { return "TreeListRowFooterCell"; } }
        /// <summary>
        /// ColumnName, ValueAsString, Text and Value are answered here; other names go to the base.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "ColumnName": return ElementInfo.ColumnName;
                case "ValueAsString": return this.ValueAsString;
                case "Text": return this.Text;
                case "Value": return this.Value;
                default: return base.GetPropertyValue(propertyName);
            }
        }
    }
}
