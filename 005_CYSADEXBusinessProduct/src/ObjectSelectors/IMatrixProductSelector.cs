/*
 * Selector that shows products in a two-level grid. Matrix holds the entries, and the current
 * position is set with SetCurrentColumn and SetCurrentRow. Standard and enhanced dimensions are
 * given for each axis, ReduceView toggles a reduced grid when CanReduceView allows it, and the
 * events fire around matrix updates and position changes.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System;
    using System.Collections.Generic;
    using CYSADEX.Core.Model.Dimensions;

    /// <summary>
    /// There are four distinct values: None 0, WithProduct 1, Empty 2 and NotAvailable 3.
    /// Undefined, Valid and ExtraNonSelectable are aliases, so Valid == WithProduct is true and a
    /// stored value matches both of its names.
    /// </summary>
    public enum MatrixEntryState
    {
        None,
        WithProduct,
        Empty,
        NotAvailable,
        // names the matrix view model uses
        Undefined = None,
        Valid = WithProduct,
        ExtraNonSelectable = Empty,
    }

    public interface IMatrixProductSelector : IBusinessObjectSelectorBase
    {
        event EventHandler<EventArgs> MatrixChanged;

        event EventHandler<EventArgs> MatrixPositionChanged;

        event EventHandler<EventArgs> BeforeUpdateMatrix;

        event EventHandler<string> NextProductHandler;

        event EventHandler<EventArgs> AfterUpdateMatrix;

        IEnumerable<int> DimensionsHorizontalEnhanced { get; }

        IEnumerable<int> DimensionsHorizontalStandard { get; }

        IEnumerable<int> DimensionsVerticalEnhanced { get; }

        IEnumerable<int> DimensionsVerticalStandard { get; }

        /// <summary>
        /// The outer and inner dictionaries are both sorted by int key, so enumeration visits the
        /// keys in ascending order on both levels.
        /// </summary>
        SortedDictionary<int, SortedDictionary<int, MatrixEntry>> Matrix { get; }

        int CurrentItemColumn { get; }

        int CurrentItemRow { get; }

        bool CanReduceView { get; }

        /// <summary>
        /// Settable, unlike CanReduceView, which reports whether reducing the view is possible.
        /// </summary>
        bool ReduceView { get; set; }

        string ReduceViewReducedRemark { get; }

        void SetDimensions(DimensionSetMatrix dimensionSet);
        void SetCurrentColumn(int column);
        void SetCurrentRow(int row);
    }
}
