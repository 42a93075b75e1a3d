/*
 * Exposes DevExpress top-level windows and dock panels to Coded UI tests. State is read through
 * GetProperty and the remote technology element, and written through SetProperty or the remote
 * object found by window handle.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using System.Drawing;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXWindow : DXTestControl {
        public DXWindow()
            : this(null) {
        }
        public DXWindow(UITestControl testControl)
            : base(testControl) {
        }
        public DXWindow(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }
        /// <summary>
        /// Write-only and hidden from IntelliSense; the string goes to SetProperty under the
        /// DockInfoAsString name.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override string DockInfoAsString {
            set {
                SetProperty("DockInfoAsString", value);
            }
        }
        public new class PropertyNames : DXTestControl.PropertyNames {
        }

        /// <summary>
        /// Parses the size string from the technology element into a Size; when no DX technology
        /// element is found it returns Size.Empty instead of failing.
        /// </summary>
        public Size Size {
            get {
                DXTechnologyElement element = GetProperty(UITestControl.PropertyNames.UITechnologyElement) as DXTechnologyElement;
                if(element != null)
                    return CodedUIUtils.ConvertFromString<Size>(this.TechnologyElement.Size);
                return Size.Empty;
            }
            set
            {
            // Sends the size as a string together with the full type name of Size, so the remote
            // side can convert it back; this goes straight to the remote object for this window
            // handle rather than through SetProperty.
            IpcConnectionHelper.GetRemoteObject(this.WindowHandle).SetProperty(this.WindowHandle, "Size", DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(value), typeof(Size).FullName);
            }
        }
    }

    public class DXDockPanel : DXTestControl {
        public DXDockPanel()
            : this(null) {
        }
        public DXDockPanel(UITestControl testControl)
            : base(testControl) {
        }
        public DXDockPanel(UITestControl parent, string name, string className, int hierarchyLevel)
            : base(parent, name, className, hierarchyLevel) {
        }

        /// <summary>
        /// Cast straight from the property value, so the remote side must return a bool.
        /// </summary>
        public bool Tabbed {
            get { return (bool)GetProperty(PropertyNames.Tabbed); }
        }
        public override string ActiveChildName {
            get { return (string)GetProperty(PropertyNames.ActiveChildName); }
        }

        #region DXDockPanel Specific property names
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Tabbed = "Tabbed";
            public const string ActiveChildName = "ActiveChildName";
        }
        #endregion
    }
}
