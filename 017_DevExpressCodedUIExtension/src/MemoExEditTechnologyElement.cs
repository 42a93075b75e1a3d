/*
 * Handles a memo edit with the popup edit base behavior and adds nothing of its own.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class MemoExEditTechnologyElement : PopupBaseEditTechnologyElement {
        public MemoExEditTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }
    }
}
