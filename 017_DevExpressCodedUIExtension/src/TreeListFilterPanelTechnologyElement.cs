/*
 * Represents a tree list's filter panel as a container element whose name is its fixed class name.
 * A child search for any of the five filter panel element class names creates a
 * TreeListFilterPanelElementTechnologyElement from the search name, and that name becomes the
 * child's kind. The panel itself exposes the current filter string from VariableInfo.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListFilterPanelTechnologyElement : TreeListElementBaseTechnologyElement {
        public TreeListFilterPanelTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListFilterPanelTechnologyElement(TreeListTechnologyElement treeList, string name)
            : base(treeList, name) { }
        /// <summary>
        /// Nothing in the name identifies the panel, so the info is left unchanged.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {}
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListFilterPanelElement;
        }
        protected override string GetName() {
            return ClassName;
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public override string ClassName { get { return "TreeListFilterPanel"; } }
        /// <summary>
        /// Only the five filter panel element class names produce a child; any other search returns
        /// an empty array, not the base children.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListFilterPanelActiveButton":
                case "TreeListFilterPanelCloseButton":
                case "TreeListFilterPanelCustomizeButton":
                case "TreeListFilterPanelMRUButton":
                case "TreeListFilterPanelText":
                    elements.Add(new TreeListFilterPanelElementTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            return elements.ToArray();
        }

        public string FilterString { get { return VariableInfo.FilterString; } }
        public override object GetPropertyValue(string propertyName) {
            // FilterString is answered here and everything else goes to the base.
            if(propertyName == "FilterString") return this.FilterString;
            return base.GetPropertyValue(propertyName);
        }
    }
}
