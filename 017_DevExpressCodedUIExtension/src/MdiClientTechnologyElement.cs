/*
 * Represents an MDI client window and turns its document headers, close buttons, tab buttons and
 * document groups into child elements. Hit testing asks the tested process which element lies
 * under a control-relative point and picks a class from the returned element type. Searches by
 * class name build a header or group element straight from the searched name, or show a document
 * selector and return its overlay window. Any other search falls back to the base children and
 * makes the first one whose name and class both match the active document.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Represents a <c>DevExpress</c> <b>MdiClient</b>.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class MdiClientTechnologyElement : DXTechnologyElement {
        public MdiClientTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TabList; }
        }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            this.GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            MdiClientElementInfo info = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientElementFromPoint(WindowHandle, pointX, pointY);
            // Element types other than these fall through, and the MDI client itself is returned.
            switch(info.ElementType) {
                case MdiClientElementType.Document:
                    return new MdiClientDocumentHeaderTechnologyElement(this, info);
                // Both kinds of close button map to the same element class.
                case MdiClientElementType.DocumentCloseButton:
                case MdiClientElementType.CloseButton:
                    return new MdiClientDocumentCloseButtonTechnologyElement(this, info);
                case MdiClientElementType.TabButton:
                    return new MdiClientTabButtonTechnologyElement(this, info);
            }
            return this;
        }
        public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement> elementsList = new List<UITechnologyElement>();
            MdiClientElementInfo info;
            switch(searchProperties.ClassName.Value) {
                case "MdiClientDocumentHeader":
                    info = new MdiClientElementInfo();
                    info.ElementType = MdiClientElementType.Document;
                    // Nothing is checked remotely here; the header element only carries the
                    // searched document name.
                    info.DocumentName = searchProperties.Name.Value;
                    elementsList.Add(new MdiClientDocumentHeaderTechnologyElement(this, info));
                    break;

                case "MdiClientDocumentGroup":
                    info = new MdiClientElementInfo();
                    info.ElementType = MdiClientElementType.DocumentGroup;
                    // For a group, the search name holds the group index as text; for example, "1"
                    // becomes index 1.
                    info.DocumentGroupIndex = CodedUIUtils.ConvertFromString<int>(searchProperties.Name.Value);
                    elementsList.Add(new MdiClientDocumentGroupTechnologyElement(this, info));
                    break;
                case "AdornerLayeredWindow":
                    // First shows the document selector through a reflected call, then reads the
                    // window handle of the adorner's opaque layer. That string is converted to an
                    // int and wrapped as a UI element. Each int array holds one BindingFlags value
                    // per segment of its member path.
                    IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.HandleDocumentManagerViaReflection(WindowHandle, "documentSelectorBootStrapperCore.Show()", null, null, new int[] { (int)(BindingFlags.Instance | BindingFlags.NonPublic), (int)(BindingFlags.Instance | BindingFlags.NonPublic) }, true);
                    string result = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.HandleDocumentManagerViaReflection(WindowHandle, "Adorner.OpaqueLayer.Handle", null, null, new int[] { (int)(BindingFlags.Instance | BindingFlags.NonPublic), (int)(BindingFlags.Instance | BindingFlags.Public), (int)(BindingFlags.Instance | BindingFlags.Public) }, false);
                    elementsList.Add(UIElementFactory.GetUIElement(new IntPtr(CodedUIUtils.ConvertFromString<int>(result))));
                    break;
            }
            // Class names not handled above leave the list empty, so the base search runs. The
            // first child that matches both name and class is activated in the tested process, and
            // then all children are returned.
            if(elementsList.Count == 0) {
                elementsList = new List<UITechnologyElement>(base.GetChildren(searchProperties));
                foreach(UITechnologyElement el in elementsList) {
                    if(searchProperties.Name.Compare(el.Name) && searchProperties.ClassName.Compare(el.ClassName)) {
                        IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.MakeMdiClientDocumentActive(WindowHandle, el.WindowHandle);
                        break;
                    }
                }
            }
            return elementsList.ToArray();
        }
    }
}
