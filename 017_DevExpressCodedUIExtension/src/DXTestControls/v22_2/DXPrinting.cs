/*
 * Wraps a print control for UI tests. The four margin properties read through the base getters and
 * write through SetProperty with their own keys. Brick lookups use the control's window handle to
 * get an IpcConnectionHelper. Its PrintControlMethods return each brick as a path string, and each
 * path string is wrapped in a DXPrintingBrick. ConvertBrickPathToString turns an int index path
 * into that same comma-separated string form, so GetBrickByPath can build a brick without asking
 * the control.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPrinting : DXTestControl {
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string LeftMargin = "LeftMargin";
            public const string RightMargin = "RightMargin";
            public const string TopMargin = "TopMargin";
            public const string BottomMargin = "BottomMargin";
        }
        public DXPrinting() : this(null) { }
        public DXPrinting(UITestControl testControl) : base(testControl) { }

        public DXPrinting(UITestControl parent, string name, string className, int hierarchyLevel)
          : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// The getter is the base one, but the setter sends the value under the LeftMargin key; the
        /// other three margins follow the same pattern.
        /// </summary>
        public override int LeftMargin {
            get {
                return base.LeftMargin;
            }
            set {
                SetProperty(PropertyNames.LeftMargin, value);
            }
        }

        public override int RightMargin {
            get {
                return base.RightMargin;
            }
            set {
                SetProperty(PropertyNames.RightMargin, value);
            }
        }

        public override int TopMargin {
            get {
                return base.TopMargin;
            }
            set {
                SetProperty(PropertyNames.TopMargin, value);
            }
        }

        public override int BottomMargin {
            get {
                return base.BottomMargin;
            }
            set {
                SetProperty(PropertyNames.BottomMargin, value);
            }
        }

        /// <summary>
        /// Joins every element except the last with a trailing comma, then appends the last one.
        /// For example, [0, 2, 5] becomes "0,2,5", [7] becomes "7" and an empty array becomes "". A
        /// null array throws on Length.
        /// </summary>
        internal static string ConvertBrickPathToString(int[] path) {
            string result = String.Empty;
            if(path.Length > 0) {
                for(int i = 0; i < path.Length - 1; i++) {
                    result = result + path[i].ToString() + ",";
                }
                result += path[path.Length - 1].ToString();
            }
            return result;
        }

        /// <summary>
        /// The brick list is fetched fresh from the control on every call, and the array keeps the
        /// order of the returned paths.
        /// </summary>
        public DXPrintingBrick[] GetBricksOnPage(int pageIndex) {
            // WindowHandle is read by its literal key and unboxed to IntPtr; it is both the key
            // for finding the helper and the first argument of each remote call.
            IntPtr windowHandle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(windowHandle);
            string[] hierarchies = hlp.PrintControlMethods.GetBricksOnPage(windowHandle, pageIndex);
            DXPrintingBrick[] result = new DXPrintingBrick[hierarchies.Length];
            for(int i = 0; i < hierarchies.Length; i++) {
                result[i] = new DXPrintingBrick(this, hierarchies[i]);
            }
            return result;
        }

        /// <summary>
        /// Fetches the whole page's brick list on each call only to pick one entry.
        /// </summary>
        public DXPrintingBrick GetBrick(int pageIndex, int index) {
            IntPtr windowHandle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(windowHandle);
            string[] hierarchies = hlp.PrintControlMethods.GetBricksOnPage(windowHandle, pageIndex);
            // A null list, or an index at or past its length, gives null instead of throwing.
            if(hierarchies != null && index < hierarchies.Length)
                return new DXPrintingBrick(this, hierarchies[index]);
            return null;
        }

        /// <summary>
        /// The brick is built straight from the path string without checking that the control has
        /// such a brick; only an empty path gives null.
        /// </summary>
        public DXPrintingBrick GetBrickByPath(int[] path) {
            string pathStr = ConvertBrickPathToString(path);
            if(pathStr != String.Empty)
                return new DXPrintingBrick(this, pathStr);
            return null;
        }
    }
}
