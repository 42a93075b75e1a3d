/*
 * Represents a tree list node's select image, a child of the node row that also reports whether
 * the node is expanded. Naming and parent handling come from the node-child base.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListNodeSelectImageTechnologyElement : TreeListNodeChildBaseTechnologyElement {
        public TreeListNodeSelectImageTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListNodeSelectImageTechnologyElement(TreeListNodeTechnologyElement parent, string name)
            : base(parent, name) { }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListNodeSelectImage;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListNodeSelectImage; }
        }
        /// <summary>
        /// Taken from VariableInfo; GetPropertyValue answers "Expanded" with it, and other names go
        /// to the base.
        /// </summary>
        public bool Expanded { get { return VariableInfo.Expanded; } }
        public override string ClassName { get { return "TreeListNodeSelectImage"; } }
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "Expanded") return this.Expanded;
            return base.GetPropertyValue(propertyName);
        }
    }
}
