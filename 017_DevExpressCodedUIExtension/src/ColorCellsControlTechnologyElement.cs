/*
 * Represents a color cell grid whose name is derived from the color edit that owns the popup
 * containing it. OwnerEdit searches for the popup ancestor only on its first call and keeps the
 * result. GetName then prefixes the class name with that edit's name when one was found.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ColorCellsControlTechnologyElement : DXTechnologyElement {
        Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement ownerEdit = null;
        /// <summary>
        /// Set after the first OwnerEdit lookup, so a null result is not searched for again.
        /// </summary>
        bool wasOwnerEditAsked = false;

        public ColorCellsControlTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Client; }
        }

        public virtual Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement OwnerEdit {
            get {
                if (!wasOwnerEditAsked) {
                    if (this.ownerEdit == null) {
                        PopupBaseFormTechnologyElement popupParent = ElementIdentifier.GetPopupAncestor(this);
                        if (popupParent != null) {
                            if (popupParent.OwnerEdit is ColorEditTechnologyElement) {
                                this.ownerEdit = popupParent.OwnerEdit as ColorEditTechnologyElement;
                            }
                        }
                    }
                    wasOwnerEditAsked = true;
                }
                return this.ownerEdit;
            }
        }

        protected override string GetName() {
            if (OwnerEdit != null) {
                // For an owning edit named colorEdit1, the name becomes colorEdit1 followed by the
                // class name.
                return OwnerEdit.Name + ClassName;
            }
            return base.GetName();
        }

    }
}
