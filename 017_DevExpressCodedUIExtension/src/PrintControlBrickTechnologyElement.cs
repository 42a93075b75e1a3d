/*
 * Represents one brick of a document shown in the print preview. Each brick is identified by a
 * comma-separated index path that is converted to and from a readable name. Text, checked state
 * and selected state are read remotely by path on each access. The rectangle query is retried once
 * after a short pause if it first returns null.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PrintControlBrickTechnologyElement : PrintElementBaseTechnologyElement {
        /// <summary>
        /// A comma-separated index path such as "0,3,1": the first number is the page and the rest
        /// are nested brick indices.
        /// </summary>
        protected string brickPathInternal;
        public PrintControlBrickTechnologyElement(PrintViewControlTechnologyElement printViewControl, string path)
            : base(printViewControl) {
            this.brickPathInternal = path;
        }
        public override string ClassName { get { return ControlTypeName; } }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.PrintControlBrick; } }
        virtual public string BrickPath { get { return this.brickPathInternal; } }
        protected override string GetName() {
            return ConvertPathToBrickName(this.brickPathInternal);
        }
        public override string Text { 
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetBrickText(WindowHandle, this.BrickPath);
            }
        }
        public bool Checked { 
            get {
                string isChecked = IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetBrickCheckedState(WindowHandle, this.BrickPath);
                // A null checked state from the remote side is reported as false rather than being
                // converted.
                return isChecked != null && CodedUIUtils.ConvertFromString<bool>(isChecked);
            }
        }
        public bool Selected {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetBrickSelectedState(WindowHandle, this.BrickPath);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "Text":
                    return Text;
                case "Checked":
                    return Checked;
                case "Selected":
                    return Selected;
            }
            return base.GetPropertyValue(propertyName);
        }
        /// <summary>
        /// The first comma closes the page part, and each later comma closes one bracketed index.
        /// Trace for "0,3,1": at the first comma name is still "Page [", so it becomes "Page
        /// [0].BrickIndices "; the second comma adds "[3]."; the end adds "[1]". The result is
        /// "Page [0].BrickIndices [3].[1]".
        /// </summary>
        internal static string ConvertPathToBrickName(string brickPath) {
            if(brickPath == null)
                return String.Empty;
            string name = "Page [";
            string number = String.Empty;
            for(int i = 0; i < brickPath.Length; i++) {
                if(brickPath[i] == ',') {
                    if(name == "Page [")                        
                        name += number + "].BrickIndices ";
                    else
                        name += "[" + number + "].";
                    number = String.Empty;
                } else
                    number += brickPath[i].ToString();
            }
            name += "[" + number + "]";
            return name;
        }
        /// <summary>
        /// Reverses ConvertPathToBrickName. The page index is taken from the first bracket pair.
        /// The indices start two characters after the first 's', which skips the "s " ending
        /// "BrickIndices ". Trace: "Page [0].BrickIndices [3].[1]" gives page "0" and rest
        /// "[3].[1]"; each ']' appends the collected digits, so the result is "0,3,1".
        /// </summary>
        internal static string ConvertBrickNameToPath(string brickName) {
            if(brickName == null)
                return String.Empty;
            string pageIndex = brickName.Substring(brickName.IndexOf('[') + 1, brickName.IndexOf(']') - brickName.IndexOf('[') - 1);
            string restOfIndices = brickName.Substring(brickName.IndexOf('s') + 2);
            string number = String.Empty;
            for(int i = 0; i < restOfIndices.Length; i++) {
                if(restOfIndices[i] == ']') {
                    pageIndex += "," + number;
                    number = String.Empty;
                    // Skips the '.' that follows each closing bracket.
                    i++;
                    continue;
                } else if(restOfIndices[i] != '[')
                    number += restOfIndices[i].ToString();
            }
            return pageIndex;
        }
        public override string ElementRectangleAsString {
            get {
                // A null result gets one more attempt after 20 ms. A second null is returned as
                // is, and the bounding-rectangle code then falls back to the print control's own
                // bounds.
                string result = IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetPrintingElementRectangleOrMakeElementVisible(WindowHandle, PrintControlElements.Brick, this.BrickPath, null);
                if(result == null) {
                    System.Threading.Thread.Sleep(20);
                    result = IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetPrintingElementRectangleOrMakeElementVisible(WindowHandle, PrintControlElements.Brick, this.BrickPath, null);
                }
                return result;
            }
        }
    }
}
