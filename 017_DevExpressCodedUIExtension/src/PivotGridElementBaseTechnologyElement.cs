/*
 * Base for pivot grid parts that have no window of their own. Each part carries a
 * PivotGridElementInfo that describes it, and its screen bounds are the owning grid's rectangle
 * offset by a relative rectangle fetched remotely. A part built from a name goes through a fixed
 * sequence: the subclass fills the info from the name, sets the element type, and UpdateInfo then
 * refreshes the info from the remote grid.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public abstract class PivotGridElementBaseTechnologyElement : NotControlBasedTechnologyElement {
        protected PivotGridControlTechnologyElement pivotInternal;
        public PivotGridElementInfo ElementInfo;
        /// <summary>
        /// Time of the last remote refresh, used by UpdateInfo to throttle calls. While it holds
        /// its default value, the first UpdateInfo always reaches the remote side.
        /// </summary>
        DateTime lastUpdateTime;
        public PivotGridElementBaseTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
            : base(pivot) {
            this.pivotInternal = pivot;
            this.ElementInfo = elementInfo;
            // An info that already names an element type counts as freshly fetched, so UpdateInfo
            // skips the remote call for the next 100 ms.
            if(elementInfo.ElementType != PivotGridElements.None)
                this.lastUpdateTime = DateTime.Now;
        }
        public PivotGridElementBaseTechnologyElement(PivotGridControlTechnologyElement pivot, string name)
            : this(pivot, new PivotGridElementInfo()) {
            // The order matters: the name is parsed before the type is set, and both must be in
            // place before UpdateInfo sends the whole info to the remote side.
            FillElementInfoFromName(name, ref ElementInfo);
            SetElementType(ref ElementInfo);
            UpdateInfo();
        }
        public PivotGridControlTechnologyElement PivotGrid { get { return pivotInternal; } }
        protected override string GetName() {
            return nameInternal;
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public override UITechnologyElement Parent {
            get {

                // The parent is resolved on first request and then kept.
                if(!this.wasParentAsked) {
                    this.SetParentAndHierarchyLevel();
                }
                return this.parentInternal;
            }
        }
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetPivotGridElementRectangle(WindowHandle, ElementInfo);
            }
        }
        /// <summary>
        /// Starts from the grid's bounds. A null rectangle leaves those bounds unchanged. Otherwise
        /// the relative rectangle offsets left and top and replaces the size. For example, a grid
        /// at (100, 200) with a relative rectangle at (10, 20), sized 50 by 15, gives left 110, top
        /// 220, width 50 and height 15.
        /// </summary>
        public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
            PivotGrid.GetBoundingRectangle(out left, out top, out width, out height);
            if(elementRectangleAsString == null)
                return;
            Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
            left += relativeRectangle.Left;
            top += relativeRectangle.Top;
            width = relativeRectangle.Width;
            height = relativeRectangle.Height;
        }
        public abstract void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo);
        public abstract void SetElementType(ref PivotGridElementInfo elementInfo);
        /// <summary>
        /// Refreshes at most once per 100 ms; calls inside that window keep the current, possibly
        /// stale, ElementInfo.
        /// </summary>
        public void UpdateInfo() {
            if((DateTime.Now - lastUpdateTime).TotalMilliseconds > 100) {
                lastUpdateTime = DateTime.Now;
                IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.UpdatePivotGridElementInfo(WindowHandle, ref this.ElementInfo);
            }
        }
    }
}
