/*
 * Exposes a label control, reading its Text and deriving an access key shortcut from the ampersand
 * in that text.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LabelControlTechnologyElement : DXTechnologyElement {
        public LabelControlTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Label; }
        }

        public string AccessKey {
            get {
                string text = this.Text;
                // Null text returns the error marker.
                if (text == null)
                    return errorMessage;
                // The first ampersand marks the key, so "&Save" gives "Alt+S". Text with no
                // ampersand, or with one as its last character, gives "None".
                if (!text.Contains("&") || text.IndexOf("&") + 1 >= text.Length)
                    return "None";
                return "Alt+" + text[text.IndexOf("&") + 1];
            }
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "Text":
                    return this.Text;
                case "AccessKey":
                    return this.AccessKey;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
