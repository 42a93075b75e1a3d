namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    /// <summary>
    /// Whole footer of a view; its cells are produced by GetCell.
    /// </summary>
    public class DXGridFooter : DXGridElement {
        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXGridFooter() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXGridFooter(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        public DXGridFooter(DXGrid gridControl, string viewName) : base(gridControl) {
            string className = "GridControlFooter";
            // The Name ends at the view, so ViewName below parses everything after "[View]".
            string controlName = gridControl.Name + className + "[View]" + viewName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            this.viewNameInternal = viewName;
        }

        public override string ViewName {
            get {
                if(this.viewNameInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                        this.viewNameInternal = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[View]", null);
                    if(this.viewNameInternal == null)
                        this.viewNameInternal = base.ViewName;
                }
                return this.viewNameInternal;
            }
        }

        /// <summary>
        /// Virtual so derived footers can return their own cell type.
        /// </summary>
        public virtual DXGridFooterCell GetCell(string columnName, int footerRow) {
            return new DXGridFooterCell(this.DXGrid, this.ViewName, columnName, footerRow);
        }
    }
}
