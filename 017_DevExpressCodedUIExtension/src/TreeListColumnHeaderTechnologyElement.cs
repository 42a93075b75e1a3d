/*
 * Represents a tree list column header identified by its column name. Descriptive values such as
 * width, sort and filter come from VariableInfo on each read, while the caption is stored in
 * ElementInfo after the first read. Header edges and filter buttons can be found as children by
 * name; other searches go to the base.
 */
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TreeListColumnHeaderTechnologyElement : TreeListElementBaseTechnologyElement {
        public TreeListColumnHeaderTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) { }
        public TreeListColumnHeaderTechnologyElement(TreeListTechnologyElement treeList, string name) : base(treeList, name) { }
        /// <summary>
        /// The Name search property is the column name itself, so GetName returns exactly what was
        /// searched for.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            elementInfo.ColumnName = name;
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.ColumnHeader;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.TreeListColumnHeader; } }
        protected override string GetName() {
            return ElementInfo.ColumnName;
        }
        /// <summary>
        /// The friendly name is the caption text, whereas Name is the column name; the two can
        /// differ.
        /// </summary>
        protected override string GetFriendlyName() {
            return Text;
        }
        public override string Text {
            get {
                // The first read fills ColumnCaption from VariableInfo.DisplayText. Later reads
                // return the stored caption, so a caption changed afterwards is not picked up by
                // this element.
                if(!ElementInfo.ColumnCaption.HasValue) ElementInfo.ColumnCaption.Value = VariableInfo.DisplayText;
                return ElementInfo.ColumnCaption.Value;
            }
        }
        public int VisibleIndex { get { return VariableInfo.VisibleIndex; } }
        public int Width { get { return VariableInfo.Width; } }
        public override string ClassName { get { return "TreeListColumnHeader"; } }
        public string FilterString { get { return VariableInfo.FilterString; } }
        public string Fixed { get { return VariableInfo.Fixed; } }
        public SortOrder SortOrder { get { return VariableInfo.SortOrder; } }
        public int SortIndex { get { return VariableInfo.SortIndex; } }
        /// <summary>
        /// ColumnName is read straight from ElementInfo; the other values come from the properties
        /// above.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "Text":
                    return this.Text;
                case "Width":
                    return this.Width;
                case "VisibleIndex":
                    return this.VisibleIndex;
                case "ColumnName":
                    return ElementInfo.ColumnName;
                case "FilterString":
                    return FilterString;
                case "Fixed":
                    return Fixed;
                case "SortOrder":
                    return SortOrder;
                case "SortIndex":
                    return SortIndex;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        /// <summary>
        /// Unmatched class names fall back to the base search.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListColumnHeaderEdge":
                    children.Add(new TreeListColumnHeaderEdgeTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListColumnFilterButton":
                    children.Add(new TreeListColumnFilterButtonTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            return children.Count > 0 ? children.ToArray() : base.GetChildren(searchProperties);
        }
    }
}
