/*
 * Wraps a standalone scroll bar window. Its class name is fetched once from the remote process and
 * cached in classNameInternal, falling back to ScrollBar. Its name is the remote Name property if
 * set, otherwise the parent's name plus the class name. ControlName defers to the parent's, and
 * Value is parsed from the inherited ValueAsString.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ScrollBarBaseTechnologyElement : DXTechnologyElement {
        public ScrollBarBaseTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.ScrollBarControl;
            }
        }
        public override string ClassName {
            get {
                // Cached after the first call. A null reply is replaced by ScrollBar, so the cache
                // is filled and the remote lookup is not repeated.
                if (this.classNameInternal != null) {
                    return classNameInternal;
                }
                this.classNameInternal = GetScrollBarRealClassName();
                if (this.classNameInternal == null) {
                    this.classNameInternal = "ScrollBar";
                }
                return classNameInternal;
            }
        }
        protected virtual string GetScrollBarRealClassName() {
            return IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetClassName(this.windowHandleInternal);
        }
        protected override string GetName() {
            string scrollBarRealName = GetScrollBarRealName();
            // An empty or null remote name falls through. For example, parent grid1 with the
            // fallback class ScrollBar gives grid1ScrollBar.
            if (!string.IsNullOrEmpty(scrollBarRealName)) {
                return scrollBarRealName;
            }
            if (this.Parent != null) {
                return this.Parent.Name + this.ClassName;
            }
            return this.ClassName;
        }
        protected virtual string GetScrollBarRealName() {
            return IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, "Name");
        }
        public override string ControlName {
            get {
                if (this.Parent != null) {
                    // A scroll bar reports the control name of the element it belongs to; only a
                    // parentless scroll bar uses its own Name.
                    return (this.Parent as DXTechnologyElement).ControlName;
                }
                return this.Name;
            }
        }
        public int Value {
            get {
                // ValueAsString comes from the base class, and CodedUIUtils turns it into an int.
                return CodedUIUtils.ConvertFromString<int>(this.ValueAsString);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "Value":
                    return this.Value;
                case "ValueAsString":
                    return this.ValueAsString;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
