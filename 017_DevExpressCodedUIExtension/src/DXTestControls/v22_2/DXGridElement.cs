/*
 * Base class for the controls that sit inside a DevExpress grid. It gives each of them its owning
 * grid, its view name and a view wrapper. All three are resolved lazily and cached in protected
 * fields, which subclass search constructors fill directly.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using Microsoft.VisualStudio.TestTools.UITesting;

    public abstract class DXGridElement : DXTestControl {
        protected string viewNameInternal;
        protected DXGrid.View viewInternal;
        protected DXGrid dxGridInternal;

        #region PropertyNames
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string ViewName = "ViewName";
            public const string View = "View";
        }
        #endregion

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXGridElement() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXGridElement(UITestControl container) : base(container) {
            // Only a DXGrid container is remembered. Any other container leaves the field null, so
            // the DXGrid getter looks the grid up later.
            if(container is DXGrid)
                this.dxGridInternal = container as DXGrid;
        }

        public override string ViewName {
            get {
                if(this.viewNameInternal == null)
                    this.viewNameInternal = base.ViewName;
                return this.viewNameInternal;
            }
        }

        public virtual DXGrid.View View {
            get {
                if(this.viewInternal == null) {
                    // Built once from the grid and the view name, then cached; it is not rebuilt
                    // if ViewName would later give a different answer.
                    this.viewInternal = new DXGrid.View(this.DXGrid, this.ViewName);
                }
                return this.viewInternal;
            }
        }

        public DXGrid DXGrid {
            get {
                if(this.dxGridInternal == null) {
                    // If the parent is not a DXGrid the as-cast yields null, the field stays null,
                    // and the lookup is repeated on every access.
                    this.dxGridInternal = this.GetParentDXTestControl() as DXGrid;
                }
                return this.dxGridInternal;
            }
        }

        /// <summary>
        /// Makes grid element visible.
        /// </summary>
        public void MakeVisible() {
            // If the element is not a GridControlElementTechnologyElement, the as-cast gives null
            // and the next call throws NullReferenceException.
            GridControlElementTechnologyElement element = this.GetProperty(PropertyNames.UITechnologyElement) as GridControlElementTechnologyElement;
            element.MakeVisible();
        }
    }
}
