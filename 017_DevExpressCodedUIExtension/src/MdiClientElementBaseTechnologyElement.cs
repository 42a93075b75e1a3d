/*
 * Shared base for windowless parts of an MDI client, each identified by an MdiClientElementInfo
 * that is sent to the tested process. Bounds are requested relative to the MDI client and then
 * offset by the client's own bounding rectangle.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public abstract class MdiClientElementBaseTechnologyElement : NotControlBasedTechnologyElement {
        protected MdiClientTechnologyElement mdiClientInternal;
        /// <summary>
        /// Public and mutable. It is the key sent by every remote lookup for this element, so
        /// changing it retargets the element.
        /// </summary>
        public MdiClientElementInfo ElementInfo;
        protected string lastRectangleAsString;

        public MdiClientElementBaseTechnologyElement(MdiClientTechnologyElement parent, MdiClientElementInfo elementInfo)
            : base(parent) {
            this.mdiClientInternal = parent;
            this.ElementInfo = elementInfo;
        }
        public MdiClientTechnologyElement MdiClient {
            get { return mdiClientInternal; }
        }
        protected override string GetName() {
            return this.nameInternal;
        }
        protected override string GetFriendlyName() {
            return this.Name;
        }
        public override UITechnologyElement Parent {
            get {
                // The parent is resolved on first access and then reused once wasParentAsked is
                // set.
                if(!this.wasParentAsked) {
                    this.SetParentAndHierarchyLevel();
                }
                return this.parentInternal;
            }
        }
        public override string ElementRectangleAsString {
            get {
                string rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientElementRectangle(WindowHandle, ElementInfo);
                if(rect == null) {
                    // A null rectangle is requested one more time; a second null is returned as it
                    // is.
                    rect = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetMdiClientElementRectangle(WindowHandle, ElementInfo);
                }
                return rect;
            }
        }
        public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
            // Starts from the MDI client's bounds, so a null rectangle leaves the client's full
            // rectangle. Otherwise, left and top are offset and width and height are replaced. For
            // example, a client at (100, 50) and an element at (10, 5, 80, 20) give (110, 55, 80,
            // 20).
            MdiClient.GetBoundingRectangle(out left, out top, out width, out height);
            if(elementRectangleAsString == null) {
                return;
            }
            Rectangle elementRect = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
            left += elementRect.Left;
            top += elementRect.Top;
            width = elementRect.Width;
            height = elementRect.Height;
        }
    }
}
