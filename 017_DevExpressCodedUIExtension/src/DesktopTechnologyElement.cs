/*
 * Represents the desktop root as a DX technology element and finds the top-level DevExpress
 * windows beneath it. Its identity is a query on class name plus accessible name, and the name is
 * read lazily from the MSAA plugin's desktop element, with a fixed fallback. GetChildren hands off
 * to GetDesktopChildren, which walks a handle-to-type dictionary of DX windows and loads
 * DevExpress assemblies into each window's process. It then branches on the window type: sub-menu
 * forms expand into their closest DX children over IPC, XtraForms are name-checked through MSAA
 * before being wrapped, and other windows are class-checked over IPC. Each candidate is kept only
 * when CompareQueryId matches the search properties.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class DesktopTechnologyElement : DXTechnologyElement {
        /// <summary>
        /// Cached MSAA element for the desktop; it stays null until the internal constructor sets
        /// it or MsaaDesktopElement first looks it up.
        /// </summary>
        IUITechnologyElement msaaDesktopElement = null;
        public DesktopTechnologyElement(IntPtr windowHandle)
            : base(windowHandle)
        {Logger.WriteLine("DesktopTechnologyElement constructor");}
        /// <summary>
        /// Wraps an existing MSAA desktop element. Its window handle goes to the base constructor,
        /// and the element is stored so that MsaaDesktopElement will not query the plugin again.
        /// </summary>
        internal DesktopTechnologyElement(IUITechnologyElement msaaDesktopElement)
            : this(msaaDesktopElement.WindowHandle)
        {
            Logger.WriteLine("DesktopTechnologyElement constructor");
            this.msaaDesktopElement = msaaDesktopElement;
        }
        /// <summary>
        /// A new query is built on every read, so it reflects the current ClassName and Name. The
        /// AndCondition means a match needs both the class and the accessible name.
        /// </summary>
        public override IQueryElement QueryId {
            get {
                IQueryElement qe = new QueryElement();
                qe.Condition = new AndCondition();
                qe.Condition.Conditions =
                    new PropertyCondition[] { new PropertyCondition(UITestControl.PropertyNames.ClassName, ClassName),
                        new PropertyCondition("AccessibleName", Name),};
                return qe;
            }
        }
        IUITechnologyElement MsaaDesktopElement {
            get {
                if (msaaDesktopElement == null) {
                    // Lazy lookup through the MSAA plugin by the desktop window handle; the result
                    // is cached, so later reads reuse it.
                    msaaDesktopElement = DXTechnologyManager.MsaaTestPluginInstance.GetElementFromWindowHandle(Utilities.GetDesktopWindow());
                }
                return msaaDesktopElement;
            }
        }
        protected override string GetName() {
            string name = null;
            // Takes the first AccessibleName condition of the MSAA desktop query. If there is no
            // such condition, or its value is not a string, name stays null.
            foreach (PropertyCondition pc in MsaaDesktopElement.QueryId.Condition.Conditions) {
                if (pc.PropertyName == "AccessibleName") {
                    name = pc.Value as string;
                    break;
                }
            }
            // The MSAA name is used only when it contains "Desktop". Otherwise the result depends
            // on the OS: "Desktop" before Windows 10 and "Desktop 1" on Windows 10.
            if (name != null && name.Contains("Desktop"))
                return name;
            if (!IsWindows10)
                return "Desktop";
            else
                return "Desktop 1";
        }
        protected bool IsWindows10 {
            get { return DevExpress.Utils.WindowsVersionProvider.IsWindows10; }
        }

        public override string ClassName {
            // Fixed class name, which also feeds the ClassName condition in QueryId.
            get { return "#32769"; }
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Window; }
        }

        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            return GetDesktopChildren(searchProperties);
        }

        public UITechnologyElement[] GetDesktopChildren(SearchProperties searchProperties) {
            Logger.WriteLine("DesktopTechnologyElement.GetDesktopChildren");
            // Keys are native window handles and values are control type numbers, which the
            // helpers below compare against DXControlType.
            Dictionary<IntPtr, int> dict = Utilities.GetDXWindowHandles();
            List<UITechnologyElement> res = new List<UITechnologyElement>();
            foreach (KeyValuePair<IntPtr, int> dxWindow in dict) {
                // LoadDevExpressAssemblies to the child form
                Utilities.LoadDevExpressAssemblies(dxWindow.Key);
                // Check if this native window is a not-control-based-element (SubMenuControlForm)
                if (IsSubMenuControlForm(dxWindow.Value)) {
                    // The sub-menu form is not added itself. Instead, each handle that the remote
                    // object reports as one of its closest DX children is wrapped by the factory
                    // and tested on its own.
                    IntPtr[] diffWindowHandles = IpcConnectionHelper.GetRemoteObject(dxWindow.Key).GetClosestDXChildrenHandles(dxWindow.Key);
                    foreach (IntPtr diffWindowHandle in diffWindowHandles) {
                        DXTechnologyElement diffChild = UIElementFactory.GetUIElement(diffWindowHandle);
                        if (diffChild.CompareQueryId(searchProperties))
                            res.Add(diffChild);
                    }
                }
                // Check if this native window is XtraForm-control-based-element
                else if (IsXtraForm(dxWindow.Value)) {
                    // use msaa to check name of the XtraForm (it is faster then IpcConnectionHelper)
                    IUITechnologyElement msaaWindowElement = DXTechnologyManager.MsaaTestPluginInstance.GetElementFromWindowHandle(dxWindow.Key);
                    // The cheap MSAA name comparison runs first, and only a matching name leads to
                    // constructing an XtraFormTechnologyElement and the full query comparison.
                    if (searchProperties.Name.Compare(msaaWindowElement.Name)) {
                        XtraFormTechnologyElement tempChild = new XtraFormTechnologyElement(msaaWindowElement);
                        if (tempChild.CompareQueryId(searchProperties))
                            res.Add(tempChild);
                    }
                }
                    // Other not-control-based-element (e.g. SuperToolTipControlForm, DropDownButtonsPopupForm)
                else {
                    // The class name comes from the window's remote object, and the factory
                    // element is created only when it matches the searched class.
                    string childClassName = IpcConnectionHelper.GetRemoteObject(dxWindow.Key).GetClassName(dxWindow.Key);
                    if (searchProperties.ClassName.Compare(childClassName)) {
                        DXTechnologyElement tempChild = UIElementFactory.GetUIElement(dxWindow.Key);
                        if (tempChild.CompareQueryId(searchProperties))
                            res.Add(tempChild);
                    }
                }
            }
            Logger.WriteLine("DesktopTechnologyElement.GetDesktopChildren finished. Children found: " + res.Count);
            // Returns an empty array when no DX window matched.
            return res.ToArray();
        }
        bool IsSubMenuControlForm(int controlNumber) {
            return controlNumber == (int)DXControlType.SubMenuControlForm;
        }
        bool IsXtraForm(int controlNumber) {
            return controlNumber == (int)DXControlType.XtraForm;
        }
    }
}
