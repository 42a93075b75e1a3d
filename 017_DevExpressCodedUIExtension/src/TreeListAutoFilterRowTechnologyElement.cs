/*
 * Represents a tree list's auto-filter row as a node-like element that points at no real node: its
 * element info carries the auto-filter flag and an empty node path instead of node indices. Child
 * searches build a cell, check box, button, indicator or select-image element with this row as
 * parent. Node-only properties are refused, and all other properties go to the node base.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListAutoFilterRowTechnologyElement : TreeListNodeTechnologyElement {
        public TreeListAutoFilterRowTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) { }
        public TreeListAutoFilterRowTechnologyElement(TreeListTechnologyElement treeList, string name)
            : base(treeList, name) { }
        /// <summary>
        /// Sets the auto-filter flag and clears the node path so later lookups target the filter
        /// row rather than a data node; the name argument is ignored.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            elementInfo.IsAutoFilterRowElement = true;
            elementInfo.NodesHierarchy = new int[] { };
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListAutoFilterRow;
        }
        /// <summary>
        /// The row's name is always the fixed class name, and GetFriendlyName returns that same
        /// string.
        /// </summary>
        protected override string GetName() {
            return ClassName;
        }
        protected override string GetFriendlyName() {
            return this.Name;
        }
        public override string ClassName {
            get { return "TreeListAutoFilterRow"; }
        }
        /// <summary>
        /// Builds one child from the search class name and name, passing this row as parent; a
        /// class name outside the five listed yields an empty array rather than the node base's
        /// children.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListCell":
                    elements.Add(new TreeListCellTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeCheckBox":
                    elements.Add(new TreeListNodeCheckBoxTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeButton":
                    elements.Add(new TreeListNodeButtonTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListRowIndicator":
                    elements.Add(new TreeListRowIndicatorTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeSelectImage":
                    elements.Add(new TreeListNodeSelectImageTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            return elements.ToArray();
        }
        public override object GetPropertyValue(string propertyName) {
            // Expanded, Checked and NodesCount are node states the filter row does not report, so
            // they throw NotSupportedException; every other property goes to the node base.
            if(propertyName == "Expanded" || propertyName == "Checked" || propertyName == "NodesCount") throw new NotSupportedException();
            return base.GetPropertyValue(propertyName);
        }
    }
}
