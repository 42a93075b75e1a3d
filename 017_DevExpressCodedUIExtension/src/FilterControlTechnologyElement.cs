/*
 * Exposes a filter control to Coded UI, reading its filter string and building its name and child
 * elements from the remote application. When the control has no name of its own, GetName borrows
 * the name of the grid or source control it belongs to. GetChildren turns search names that carry
 * a node and element index into the handle of the remote active editor at that spot.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class FilterControlTechnologyElement : DXTechnologyElement {
        public FilterControlTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.FilterControl; }
        }

        public virtual string FilterString {
            get { return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "FilterString"); }
        }

        public override object GetPropertyValue(string propertyName) {
            if (propertyName == "FilterString")
                return FilterString;
            return base.GetPropertyValue(propertyName);
        }

        protected override string GetName() {
            string name = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "Name");
            if (string.IsNullOrEmpty(name)) {
                string gridControlName = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GridMethods.GetGridControlNameFromFilterControl(this.WindowHandle);
                if (string.IsNullOrEmpty(gridControlName))
                    gridControlName = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "SourceControl.Name");
                // If there is no grid or source name either, the prefix becomes "Unknown", giving
                // Unknown followed by the class name.
                if (string.IsNullOrEmpty(gridControlName))
                    gridControlName = "Unknown";
                name = gridControlName + ClassName;
            }
            return name;
        }

		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			int nodeIndex = 0;
			int elementIndex = 0;
			if(searchProperties.Name.Value != null) {
				if(searchProperties.Name.Value.Contains("Node") && searchProperties.Name.Value.Contains("Element")) {
					// Only the text from the last "Node" onward is parsed. The node index is taken
					// from between "Node" and "Element", and the element index from the text after
					// "Element". An index that does not parse stays at 0.
					string nodeAndElementString = searchProperties.Name.Value.Substring(searchProperties.Name.Value.LastIndexOf("Node"));
					string elementIndexString = Utilities.GetStringBetweenTwoSubstrings(nodeAndElementString, "Element", null);
					string nodeIndexString = Utilities.GetStringBetweenTwoSubstrings(nodeAndElementString, "Node", "Element");
					int.TryParse(elementIndexString, out elementIndex);
					int.TryParse(nodeIndexString, out nodeIndex);
					System.IntPtr handle =
						IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal)
						.XtraEditorsMethods
						.GetFilterControlActiveEditorHandleOrSetActiveEditor(this.windowHandleInternal, nodeIndex, elementIndex);
					// A zero handle leads to one repeat of the same remote call after a 50
					// millisecond pause. If the handle is still zero, the base search runs.
					if(handle == System.IntPtr.Zero) {
						System.Threading.Thread.Sleep(50);
						handle =
							IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal)
							.XtraEditorsMethods
							.GetFilterControlActiveEditorHandleOrSetActiveEditor(this.windowHandleInternal, nodeIndex, elementIndex);
					}
					if(handle != System.IntPtr.Zero)
						return new Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] { UIElementFactory.GetUIElement(handle) };
				}
			}
			return base.GetChildren(searchProperties);
		}
	}
}
