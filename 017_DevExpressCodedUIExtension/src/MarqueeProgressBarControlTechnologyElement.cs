/*
 * Exposes a marquee progress bar as a base edit element that reports the progress bar control type
 * and otherwise keeps the base behavior.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class MarqueeProgressBarControlTechnologyElement : BaseEditTechnologyElement {
        public MarqueeProgressBarControlTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.ProgressBar; }
        }
    }
}
