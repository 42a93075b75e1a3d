namespace DevExpress.CodedUIExtension.DXTestControls.v22_2
{
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    /// <summary>
    /// Header of a column inside a band; adds band and row-in-band positioning to the plain column
    /// header.
    /// </summary>
    public class DXBandedColumnHeader : DXColumnHeader
    {
        #region PropertyNames
        /// <summary>
        /// Redeclares the shared property-name constants so banded-specific names resolve through
        /// this class.
        /// </summary>
        public new class PropertyNames : DXColumnHeader.PropertyNames
        {
            public new const string BandName = "BandName";
            public new const string RowIndex = "RowIndex";
        }
        #endregion // PropertyNames

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXBandedColumnHeader()
            : this((UITestControl)null)
        {
        }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXBandedColumnHeader(UITestControl testControl)
            : base(testControl)
        {
        }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="columnName">Column name</param>
        public DXBandedColumnHeader(DXGrid gridControl, string viewName, string columnName)
            : this(gridControl, viewName, columnName, false)
        {
        }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="columnName">Column name</param>
        public DXBandedColumnHeader(DXGrid gridControl, string viewName, string columnName, bool isGroupPanelColumn)
            : base(gridControl, viewName, columnName, isGroupPanelColumn)
        {
        }

        /// <summary>
        /// Read straight from the remote control on each call, not cached; it hides the base
        /// setter, so it cannot be set through this type.
        /// </summary>
        public int VisibleIndex { get { return (int)GetProperty(DXColumnHeader.PropertyNames.VisibleIndex); } }

        /// <summary>
        /// Gets column row index
        /// </summary>
        public virtual int RowIndex { get { return (int)GetProperty(DXBandedColumnHeader.PropertyNames.RowIndex); } }

        /// <summary>
        /// Gets band name
        /// </summary>
        public virtual string BandName { get { return (string)GetProperty(DXBandedColumnHeader.PropertyNames.BandName); } }

        /// <summary>
        /// Set column position in band
        /// </summary>
        /// <param name="rowIndex">Row index</param>
        /// <param name="visibleIndex">Visible index</param>
        public void SetColumnPosition(int rowIndex, int visibleIndex)
        {
            // The remote call reads the WindowHandle property, not this local.
            IntPtr windowHandle = (IntPtr)GetProperty(DXBandedColumnHeader.PropertyNames.WindowHandle);
            // Band name is read from the control before the call, so the header must be findable
            // at that point. The last argument is passed as int.MinValue.
            IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.SetAdvBandedGridViewColumnPosition(WindowHandle, this.ViewName, this.ColumnName, this.BandName, rowIndex, visibleIndex, int.MinValue);
        }
    }
}
