/*
 * Represents the footer under a node's row. As a node child, it takes its node path and name from
 * that node. Searches for footer cells build a cell with this footer as parent, so the cell can
 * copy the node path.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListRowFooterTechnologyElement : TreeListNodeChildBaseTechnologyElement {
        public TreeListRowFooterTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListRowFooterTechnologyElement(TreeListNodeTechnologyElement node, string name)
            : base(node, name) { }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListRowFooter;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListRowFooter; }
        }
        public override string ClassName { get { return "TreeListRowFooter"; } }
        /// <summary>
        /// Only TreeListRowFooterCell is handled here; any other class name yields no element and
        /// goes to the node-child base.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListRowFooterCell":
                    elements.Add(new TreeListRowFooterCellTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            if(elements.Count != 0) return elements.ToArray();
            return base.GetChildren(searchProperties);
        }
    }
}
