/*
 * Represents the indicator cell at the start of a node row. It adds only its element type, control
 * type and class name; the node-child base supplies its parent node and gives it that node's name.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListRowIndicatorTechnologyElement : TreeListNodeChildBaseTechnologyElement {
        public TreeListRowIndicatorTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListRowIndicatorTechnologyElement(TreeListNodeTechnologyElement parent, string name)
            : base(parent, name) { }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListRowIndicator;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListRowIndicator; }
        }
        public override string ClassName { get { return "TreeListRowIndicator"; } }
    }
}
