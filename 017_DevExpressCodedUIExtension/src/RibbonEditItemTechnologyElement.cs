/*
 * Represents an edit item on a ribbon whose value and editor live in the tested process. The edit
 * value is fetched remotely as a string plus a type name and converted back to an object, or
 * returned raw as a string. ActiveEditor asks the process to find or show the item's editor and
 * wraps the resulting window as a UI element.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RibbonEditItemTechnologyElement : RibbonItemTechnologyElement {
        public RibbonEditItemTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) :
            base(ribbon, elementInfo) {
        }
        public RibbonEditItemTechnologyElement(RibbonElementBaseTechnologyElement parent, string name) : base(parent, name) {
        }
        protected override void SetElementType() {
            // Sets the element type in the shared search info so that remote lookups target an
            // edit item.
            this.elementInfoInternal.ElementType = RibbonElements.EditItemControl;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.RibbonEditItem;
            }
        }
        public override string ClassName {
            get {
                return "RibbonEditItem";
            }
        }
        public object Value {
            get {
                ValueStruct valueStruct = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, this.ElementInfo, XtraBarsPropertyNames.EditValue);
                // Value and ValueAsString each make their own remote call, so the two can differ
                // if the value changes between the calls.
                return CodedUIUtils.ConvertFromString(valueStruct.ValueAsString, valueStruct.ValueTypeName);
            }
        }
        public override string ValueAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, this.ElementInfo, XtraBarsPropertyNames.EditValue).ValueAsString;
            }
        }
        public DXTechnologyElement ActiveEditor {
            get {
                IntPtr editorHwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, this.ElementInfo);
                // A zero handle gets one retry after waiting for the application. A second zero
                // returns null, so callers must handle a missing editor.
                if(editorHwnd == IntPtr.Zero) {
                    Utilities.WaitForApplication(20);
                    editorHwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, this.ElementInfo);
                    if(editorHwnd == IntPtr.Zero) {
                        return null;
                    }
                }
                return UIElementFactory.GetUIElement(editorHwnd);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "Value": return this.Value;
                case "ValueAsString": return this.ValueAsString;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
