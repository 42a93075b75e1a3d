/*
 * Represents one cell of a tree list's summary footer, identified by column name alone, with no
 * node path unlike row footer cells. Built from element info, it makes a new summary footer
 * parent; built by name, it takes the footer it is given. Display text, value string and converted
 * value come from VariableInfo, and the display text also serves as the friendly name.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListSummaryFooterCellTechnologyElement : TreeListElementBaseTechnologyElement {
        /// <summary>
        /// The parent footer needs only its element type, so it is built from fresh info.
        /// </summary>
        public TreeListSummaryFooterCellTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) {
            TreeListElementInfo info = new TreeListElementInfo();
            info.ElementType = TreeListElements.TreeListSummaryFooter;
            parentInternal = new TreeListSummaryFooterTechnologyElement(treeList, info);
        }
        public TreeListSummaryFooterCellTechnologyElement(TreeListSummaryFooterTechnologyElement parent, string name)
            : base(parent, name) { }
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            elementInfo.ColumnName = name;
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListSummaryFooterCell;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListSummaryFooterCell; }
        }
        protected override string GetName() {
            return ElementInfo.ColumnName;
        }
        /// <summary>
        /// The friendly name follows the displayed summary text, so it changes when the summary
        /// does.
        /// </summary>
        protected override string GetFriendlyName() {
            return Text;
        }
        public override string Text { get { return VariableInfo.DisplayText; } }
        public override string ClassName { get { return "TreeListSummaryFooterCell"; } }
        public override string ValueAsString { get { return VariableInfo.Value.ValueAsString; } }
        public object Value { get { return CodedUIUtils.GetValue(this.VariableInfo.Value); } }
        /// <summary>
        /// ColumnName, ValueAsString, Text and Value are answered here; other names fall through to
        /// the base.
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
