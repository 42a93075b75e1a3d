/*
 * Represents a tree list's summary footer, named by its fixed class name and holding cells found
 * by column name. A search for TreeListSummaryFooterCell builds a cell that takes the search name
 * as its column name and this footer as parent; every other search goes to the base.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListSummaryFooterTechnologyElement : TreeListElementBaseTechnologyElement {
        public TreeListSummaryFooterTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListSummaryFooterTechnologyElement(TreeListTechnologyElement treeList, string name)
            : base(treeList, name) { }
        /// <summary>
        /// Nothing in the name is needed to locate the footer, so the info is left unchanged.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) { }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListSummaryFooter;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListSummaryFooter; }
        }
        protected override string GetName() {
            return ClassName;
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public override string ClassName { get { return "TreeListSummaryFooter"; } }
        /// <summary>
        /// The cell class name always produces exactly one element, so the count check only sends
        /// other class names on to the base.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListSummaryFooterCell":
                    elements.Add(new TreeListSummaryFooterCellTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            if(elements.Count != 0) return elements.ToArray();
            return base.GetChildren(searchProperties);
        }
    }
}
