/*
 * Wraps the print preview window for Coded UI. Page margins are read remotely as strings and
 * parsed to int. Hit-testing returns a brick or margin element, or the control itself. A brick is
 * found by converting its readable name back to an index path.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PrintViewControlTechnologyElement : DXTechnologyElement {
        public PrintViewControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.PrintViewControl; }
        }
        /// <summary>
        /// A remote string that does not parse as an int makes TryParse leave result at 0, so an
        /// unreadable margin reports 0 instead of throwing. The other three margins follow the same
        /// pattern.
        /// </summary>
        virtual public int LeftMargin {
            get {
                int result = 0;
                int.TryParse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).PrintControlMethods.GetMargin(windowHandleInternal, "LeftMargin"), out result);
                return result;
            }
        }
        virtual public int RightMargin { 
            get {
                int result = 0;
                int.TryParse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).PrintControlMethods.GetMargin(windowHandleInternal, "RightMargin"), out result);
                return result;
            }
        }
        virtual public int TopMargin { 
            get {
                int result = 0;
                int.TryParse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).PrintControlMethods.GetMargin(windowHandleInternal, "TopMargin"), out result);
                return result;
            }
        }
        virtual public int BottomMargin {
            get {
                int result = 0;
                int.TryParse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).PrintControlMethods.GetMargin(windowHandleInternal, "BottomMargin"), out result);
                return result;
            }
        }
        /// <summary>
        /// Publishes the four margins by name; other names go to the base element.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "LeftMargin":
                    return this.LeftMargin;
                case "RightMargin":
                    return RightMargin;
                case "TopMargin":
                    return this.TopMargin;
                case "BottomMargin":
                    return this.BottomMargin;
            }
            return base.GetPropertyValue(propertyName);
        }

        /// <summary>
        /// Only bricks are created here, by turning the Name search property back into a path, with
        /// no check that the brick exists. Every other class name, including margins, goes to the
        /// base search.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.PrintControlBrick) {
                children.Add(new PrintControlBrickTechnologyElement(this,
                        PrintControlBrickTechnologyElement.ConvertBrickNameToPath(searchProperties.Name.Value)));
            }
            return children.Count > 0 ? children.ToArray() : base.GetChildren(searchProperties);
        }
        /// <summary>
        /// The remote hit-test returns the element kind, plus a brick path and a margin side
        /// through out parameters. Only the value that matches the kind is used, and any other kind
        /// yields the control itself.
        /// </summary>
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            string path, margin;
            PrintControlElements pe = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).PrintControlMethods.GetPrintingElementFromPoint(windowHandleInternal, pointX, pointY, out path, out margin);
            switch(pe) {
                case PrintControlElements.Brick:
                    return new PrintControlBrickTechnologyElement(this, path);
                case PrintControlElements.Margin:
                    return new PrintControlMarginTechnologyElement(this, margin);
            }
            return this;
        }
    }
}
