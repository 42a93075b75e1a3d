using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// A layout control: its items (groups, tabs, items) are its children by their layout class name, and
    /// the controls it arranges are its own children.
    /// </summary>
    [ComVisible(true)]
    public class LayoutControlTechnologyElement : DXTechnologyElement {
        public LayoutControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }

        /// <summary>The parent a control arranged by this layout control reports: the layout control.</summary>
        public virtual UITechnologyElement GetControlParent(DXTechnologyElement control) {
            return this;
        }

        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            LayoutControlElements itemType = CodedUIUtils.ConvertFromString<LayoutControlElements>(searchProperties.ClassName.Value);
            if(itemType != LayoutControlElements.Unknown)
                return new UITechnologyElement[] { new BaseLayoutItemTechnologyElement(this, searchProperties.Name.Value, searchProperties.ClassName.Value, itemType) };
            return base.GetChildren(searchProperties);
        }
    }
}
