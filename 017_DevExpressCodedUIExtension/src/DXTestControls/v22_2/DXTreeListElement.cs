/*
 * Serves as the base for tree list parts and keeps a reference to the owning tree list. The
 * reference comes from a constructor argument, or later from the part's technology element.
 * MakeVisible hands off to that element.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public abstract class DXTreeListElement : DXTestControl {
        public new class PropertyNames : DXTestControl.PropertyNames {
        }
        protected DXTreeList treeListInternal = null;

        public DXTreeListElement() : this(null) { }
        /// <summary>
        /// Records the control only when it is itself a DXTreeList.
        /// </summary>
        public DXTreeListElement(UITestControl testControl) : base(testControl) {
            if(testControl is DXTreeList)
                treeListInternal = testControl as DXTreeList;
        }

        public DXTreeListElement(DXTreeList treeList, UITestControl parent)
          : base(parent) {
            this.treeListInternal = treeList;
        }

        /// <summary>
        /// If the cache is empty and the element is not a tree list element, the result stays null.
        /// </summary>
        public DXTreeList TreeList {
            get {
                if(this.treeListInternal == null) {
                    TreeListElementBaseTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListElementBaseTechnologyElement;
                    if(element != null)
                        treeListInternal = FromDXTechnologyElement<DXTreeList>(element.TreeList);
                }
                return this.treeListInternal;
            }
        }

        public void MakeVisible() {
            TreeListElementBaseTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListElementBaseTechnologyElement;
            if(element != null) {
                element.MakeVisible();
            }
        }
    }
}
