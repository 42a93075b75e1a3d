/*
 * Represents one band of a DevExpress grid view as a Coded UI control, found by a composite name
 * that encodes grid, view and band. Band and view names are taken from that search name when
 * present and otherwise read from the remote control, then kept. Repositioning goes to the remote
 * grid methods with the resolved view and band names.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXGridBand : DXGridElement {
        /// <summary>
        /// Null until set by the naming constructor or resolved by BandName.
        /// </summary>
        protected string bandNameInternal = null;

        public DXGridBand()
            : this(null) {
        }
        public DXGridBand(UITestControl testControl)
            : base(testControl) {
        }
        public DXGridBand(DXGrid gridControl, string viewName, string bandName)
            : base(gridControl) {
            string controlName = "GridControlBand";
            // Composite search name: for grid "gridControl1", view "gridView1" and band
            // "gridBand1" it is "gridControl1GridControlBand[View]gridView1[BandName]gridBand1",
            // which ViewName and BandName later split on the same markers.
            string dataGridName = gridControl.Name + controlName + "[View]" + viewName + "[BandName]" + bandName;
            this.SearchProperties.Add(UITestControl.PropertyNames.Name, dataGridName);
            this.SearchProperties.Add(UITestControl.PropertyNames.ClassName, controlName);
            // The band is matched at hierarchy level 1 in addition to its name and class name.
            this.SearchProperties.Add("HierarchyLevel", "1");

            this.bandNameInternal = bandName;
            // viewNameInternal is inherited; setting it here means ViewName never needs to parse
            // or query for a control built this way.
            this.viewNameInternal = viewName;
        }
        public int Width {
            get { return base.Width; }
            set { base.Width = value; }
        }

        public int VisibleIndex {
            get { return base.VisibleIndex; }
        }

        public virtual string ParentBandName {
            get { return (string)GetProperty(PropertyNames.ParentBandName); }
        }

        /// <summary>
        /// Resolves the name once, first from the text after "[BandName]" in the search name, using
        /// null as the closing marker. Only if that gives null does it read the remote BandName
        /// property. A non-null result is kept for later reads.
        /// </summary>
        public virtual string BandName {
            get {
                if(bandNameInternal == null)
                {
                    if(SearchProperties.Contains(PropertyNames.Name))
                    {
                        bandNameInternal = Utilities.GetStringBetweenTwoSubstrings(SearchProperties[PropertyNames.Name], "[BandName]", null);
                    }
                    if(bandNameInternal == null)
                    {
                        bandNameInternal = (string)GetProperty(PropertyNames.BandName);
                    }
                }
                return bandNameInternal;
            }
        }
        /// <summary>
        /// Same resolution for the view: it takes the text between "[View]" and "[BandName]" and
        /// falls back to the base ViewName.
        /// </summary>
        public override string ViewName {
            get {
                if(viewNameInternal == null)
                {
                    if(SearchProperties.Contains(PropertyNames.Name))
                    {
                        viewNameInternal = Utilities.GetStringBetweenTwoSubstrings(SearchProperties[PropertyNames.Name], "[View]", "[BandName]");
                    }
                    if(viewNameInternal == null)
                    {
                        viewNameInternal = base.ViewName;
                    }
                }
                return viewNameInternal;
            }
        }
        /// <summary>
        /// Moves the band under the named parent band at the given visible index through the remote
        /// grid methods, using the grid's window handle and the resolved view and band names.
        /// </summary>
        public virtual void SetBandPosition(string parentBandName, int visibleIndex) {
            IntPtr grHandle = (IntPtr)GetProperty("WindowHandle");
            IpcConnectionHelper.GetRemoteObject(grHandle).GridMethods.SetBandPosition(grHandle, ViewName, BandName, parentBandName, visibleIndex);
        }
        public virtual void SetBandPosition(DXGridBand parentBand, int visibleIndex) {
            SetBandPosition(parentBand.BandName, visibleIndex);
        }
        /// <summary>
        /// Keeps the current parent band, read remotely, and changes only the visible index.
        /// </summary>
        public virtual void SetBandPosition(int visibleIndex) {
            SetBandPosition(ParentBandName, visibleIndex);
        }

        #region DXGridBand Specific Property Names
        public new class PropertyNames : DXGridElement.PropertyNames {
            public const string BandName = "BandName";
            public const string ParentBandName = "ParentBandName";
            public const string VisibleIndex = "VisibleIndex";
            public const string Width = "Width";
        }
        #endregion
    }
}
