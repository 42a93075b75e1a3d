/*
 * Represents one brick inside a print control. A brick is known by a comma-separated path string,
 * and its search name is converted from that path. The owning DXPrinting is kept in
 * printingInternal. The constructors fill it when they are given the print control; otherwise
 * PrintControl finds it later through the brick's technology element. Child bricks are fetched
 * with the stored path through the IpcConnectionHelper for the window handle, and each child is
 * created under the print control with its own path.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting; 

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXPrintingBrick: DXTestControl {
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
            public const string Checked = "Checked";
        }
        /// <summary>
        /// Owning print control, cached once known; it stays null until a constructor or
        /// PrintControl fills it.
        /// </summary>
        protected DXPrinting printingInternal = null;
        /// <summary>
        /// Comma-separated path of this brick; it is passed to GetInnerBricks. Only the name-based
        /// and path-based constructors set it.
        /// </summary>
        protected internal string pathAsString = null;
        
        public DXPrintingBrick() : this(null) { }
        /// <summary>
        /// Keeps the control only when it is itself a DXPrinting; this constructor leaves
        /// pathAsString null.
        /// </summary>
        public DXPrintingBrick(UITestControl testControl) : base(testControl) {
            if(testControl is DXPrinting)
                printingInternal = testControl as DXPrinting;
        }

        public DXPrintingBrick(UITestControl parent, string name, string className, int hierarchyLevel)
          : base(parent, name, className, hierarchyLevel) {
            if(parent is DXPrinting)
                printingInternal = parent as DXPrinting;
            // The search name is converted to a path so that GetBricks can query this brick's
            // children.
            pathAsString = PrintControlBrickTechnologyElement.ConvertBrickNameToPath(name);
            this.SearchProperties.Add(PropertyNames.Name, name);
            this.SearchProperties.Add(PropertyNames.ClassName, TestControlsHelper.DXControlTypes.PrintControlBrick);
            // Unlike the path-based constructor, this one also fixes HierarchyLevel to "1" among
            // the search properties.
            this.SearchProperties.Add("HierarchyLevel", "1");
        }

        public DXPrintingBrick(DXPrinting printing, string brickPath)
          : base(printing) {
            string className = TestControlsHelper.DXControlTypes.PrintControlBrick;
            // The search name comes from the path, the reverse direction of the name-to-path
            // conversion in the other constructor.
            string name = PrintControlBrickTechnologyElement.ConvertPathToBrickName(brickPath);
            this.printingInternal = printing;
            this.pathAsString = brickPath;
            
            this.SearchProperties.Add(PropertyNames.Name, name);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
        }

        /// <summary>
        /// If the cache is empty and the technology element is not a brick element, the cache stays
        /// null and so does the result.
        /// </summary>
        public DXPrinting PrintControl {
            get { 
                if(this.printingInternal == null) {
                    PrintControlBrickTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as PrintControlBrickTechnologyElement;
                    if(element != null)
                        printingInternal = FromDXTechnologyElement<DXPrinting>(element.PrintControl);
                }
                return printingInternal; 
            }
        }

        /// <summary>
        /// Text, Checked and Selected only pass through to the base members.
        /// </summary>
        public override string Text {
            get {
                return base.Text;
            }
            set {
                base.Text = value;
            }
        }

        public override bool Checked {
            get {
                return base.Checked;
            }
            set {
                base.Checked = value;
            }
        }

        public override bool Selected {
            get {
                return base.Selected;
            }
            set {
                base.Selected = value;
            }
        }

        /// <summary>
        /// The children get PrintControl as their parent, not this brick, so each one is searched
        /// under the print control by its full path name.
        /// </summary>
        public DXPrintingBrick[] GetBricks() {
            IntPtr windowHandle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(windowHandle);
            string[] hierarchies = hlp.PrintControlMethods.GetInnerBricks(windowHandle, pathAsString);
            DXPrintingBrick[] result = new DXPrintingBrick[hierarchies.Length];
            for(int i = 0; i < hierarchies.Length; i++) {
                // If PrintControl is still null here, it is passed on as a null parent to the
                // path-based constructor.
                result[i] = new DXPrintingBrick(PrintControl, hierarchies[i]);
            }
            return result;
        }

        public DXPrintingBrick GetBrick(int index) {
            IntPtr windowHandle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper hlp = IpcConnectionHelper.GetRemoteObject(windowHandle);
            string[] hierarchies = hlp.PrintControlMethods.GetInnerBricks(windowHandle, pathAsString);
            // A null list, or an index at or past the child count, gives null.
            if(hierarchies != null && index < hierarchies.Length)
                return new DXPrintingBrick(PrintControl, hierarchies[index]);
            return null;
        }
    }
}
