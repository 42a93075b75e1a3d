/*
 * Represents the divider at the edge of a tree list's fixed columns, with one element per side.
 * The side is its only state: it is read from the search name and turned back into the class name,
 * which also serves as name and friendly name.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListFixedColumnsDivTechnologyElement : TreeListElementBaseTechnologyElement {
        public TreeListFixedColumnsDivTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListFixedColumnsDivTechnologyElement(TreeListTechnologyElement treeList, string name)
            : base(treeList, name) { }
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            // Only the exact name "TreeListFixedLeftDiv" gives Side.Left; any other name,
            // including "TreeListFixedRightDiv" or a misspelling, gives Side.Right.
            elementInfo.Side = name == "TreeListFixedLeftDiv" ? Side.Left : Side.Right;
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListFixedColumnsDiv;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Separator; }
        }
        protected override string GetName() {
            return ClassName;
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public override string ClassName {
            // Inverse of FillElementInfoFromName, so Side.Left round-trips to
            // "TreeListFixedLeftDiv" and Side.Right to "TreeListFixedRightDiv".
            get { return ElementInfo.Side == Side.Left ? "TreeListFixedLeftDiv" : "TreeListFixedRightDiv"; } 
        }
    }
}
