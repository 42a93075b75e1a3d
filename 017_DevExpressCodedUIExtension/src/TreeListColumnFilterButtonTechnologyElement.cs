/*
 * Exposes the filter button inside a column header, identified by column name. When built from
 * element info, it creates its own column header parent from that info retyped as ColumnHeader.
 * When built by name, it takes the header passed in. Its friendly name and filter string both come
 * from that parent header.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListColumnFilterButtonTechnologyElement : TreeListElementBaseTechnologyElement {
        /// <summary>
        /// Takes the incoming info, sets its type to ColumnHeader and rebuilds the owning header
        /// from it, so Parent is set when the button is reached directly rather than through its
        /// header.
        /// </summary>
        public TreeListColumnFilterButtonTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) {
            TreeListElementInfo info = elementInfo;
            info.ElementType = TreeListElements.ColumnHeader;
            parentInternal = new TreeListColumnHeaderTechnologyElement(treeList, info);
        }
        public TreeListColumnFilterButtonTechnologyElement(TreeListColumnHeaderTechnologyElement parent, string name)
            : base(parent, name) { }
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            elementInfo.ColumnName = name;
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.TreeListColumnFilterButton;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }
        protected override string GetName() {
            return ElementInfo.ColumnName;
        }
        protected override string GetFriendlyName() {
            return Parent.FriendlyName;
        }
        public override string ClassName { get { return "TreeListColumnFilterButton"; } }
        public string FilterString {
            get {
                // Returns null when the parent is not a column header element.
                if(Parent is TreeListColumnHeaderTechnologyElement) {
                    return (Parent as TreeListColumnHeaderTechnologyElement).FilterString;
                }
                return null;
            }
        }
        /// <summary>
        /// ColumnName and FilterString are answered here; other names fall through to the base.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "ColumnName": return ElementInfo.ColumnName;
                case "FilterString": return this.FilterString;
                default: return base.GetPropertyValue(propertyName);
            }
        }
    }
}
