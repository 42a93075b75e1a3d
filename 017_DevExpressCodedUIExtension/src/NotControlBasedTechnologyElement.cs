/*
 * Base for elements that are regions inside a DX control's window and not windows of their own.
 * Each subclass supplies ElementRectangleAsString, a rectangle relative to the parent given as a
 * string, or null when the region is absent; null makes Visible and Exists false.
 * GetBoundingRectangle caches that string for 25 ms and offsets it by the parent's screen
 * rectangle, and Size and Location are derived from that result. The parent is fixed at
 * construction, so the hierarchy level is set to 1 without the base lookup.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public abstract class NotControlBasedTechnologyElement : DXTechnologyElement {
        /// <summary>
        /// Cache lifetime: bounding rectangle reads within 25 ms of the last fetch reuse the cached
        /// string.
        /// </summary>
        protected const int elementRectangleUpdateInterval = 25; //ms
        protected DateTime lastRectangleUpdateTime;
        protected string lastElementRectangleAsString;

        /// <summary>
        /// Shares the parent's window handle and records the parent, so that
        /// SetParentAndHierarchyLevel can skip its own search.
        /// </summary>
        public NotControlBasedTechnologyElement(DXTechnologyElement parent)
            : base(parent.WindowHandle) {
            parentInternal = parent;
        }
        protected override void SetParentAndHierarchyLevel() {
            if (parentInternal != null) {
                // With a known parent, the level is fixed at 1 and the parent is marked as already
                // asked.
                hierarchyLevelInternal = 1;
                wasParentAsked = true;
                return;
            }
            base.SetParentAndHierarchyLevel();
        }
        public override string ControlName {
            get {
                return (Parent as DXTechnologyElement).ControlName;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // ControlName is answered from the parent before the base property lookup runs.
            if (propertyName == "ControlName")
                return ControlName;
            return base.GetPropertyValue(propertyName);
        }

        public override string Size {
            get {
                int left, top, width, height;
                GetBoundingRectangle(out left, out top, out width, out height);
                return CodedUIUtils.ConvertToString(new Size(width, height));
            }
        }
        public override string Location {
            get {
                int parentLeft, parentTop, width, height, left, top;
                // The base rectangle is the window's own rectangle, because the sealed override
                // below is bypassed. Example: window at (100, 200) and element at (130, 250) give
                // Point (30, 50).
                base.GetBoundingRectangle(out parentLeft, out parentTop, out width, out height);
                GetBoundingRectangle(out left, out top, out width, out height);
                
                Point res = new Point(left - parentLeft, top - parentTop);

                return CodedUIUtils.ConvertToString(res);
            }
        }
        public override bool NeedToBeFoundAgain() {
            // Always false, so these elements are never searched for again.
            return false;
        }
        public override bool Visible {
            get { return base.Visible && ElementRectangleAsString != null; }
        }
        public override bool Exists {
            get { return base.Exists && ElementRectangleAsString != null; }
        }

        public abstract string ElementRectangleAsString { get; }

        public virtual void GetBoundingRectangleFromRelativeRectangleAsString (string elementRectangleAsString, out int left, out int top, out int width, out int height) {
            // Starts from the parent's screen rectangle. With a null string, that rectangle is
            // returned unchanged.
            Parent.GetBoundingRectangle(out left, out top, out width, out height);
            if (elementRectangleAsString == null) return;
            Rectangle elementRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
            // Example: parent at (100, 200) and relative rectangle (10, 20, 50, 15) give left 110,
            // top 220, width 50, height 15.
            left = left + elementRectangle.Left;
            top = top + elementRectangle.Top;
            width = elementRectangle.Width;
            height = elementRectangle.Height;
        }

        public sealed override void GetBoundingRectangle(out int left, out int top, out int width, out int height) {
            string rectangleAsString;
            // The cache is used only when it is younger than the interval and holds a non-null
            // string. A null result is never served from the cache, so an absent element is
            // queried again on every call.
            if ((DateTime.Now - lastRectangleUpdateTime).TotalMilliseconds < elementRectangleUpdateInterval && lastElementRectangleAsString != null) {
                rectangleAsString = lastElementRectangleAsString;
            } else {
                rectangleAsString = ElementRectangleAsString;
                // The timestamp is taken after the fetch, so a slow fetch still grants a full 25
                // ms of reuse.
                lastRectangleUpdateTime = DateTime.Now;
                lastElementRectangleAsString = rectangleAsString;
            }
            GetBoundingRectangleFromRelativeRectangleAsString(rectangleAsString, out left, out top, out width, out height);
        }

    }
}
