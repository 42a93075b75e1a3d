using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Dimensions;
using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// Selector that places products in a grid of horizontal and vertical dimensions; the current
    /// cell is set by column and row separately.
    /// </summary>
    public interface IMatrixProductSelector : IBusinessObjectSelectorBase
    {
        event EventHandler<EventArgs> MatrixChanged;

        event EventHandler<EventArgs> MatrixPositionChanged;

        /// <summary>
        /// occurs before the matrix has been updated.
        /// </summary>
        event EventHandler<EventArgs> BeforeUpdateMatrix;

        /// <summary>
        /// occurs when the "next" button was clicked
        /// </summary>
        event EventHandler<string> NextProductHandler;

        /// <summary>
        /// occurs after the matrix has been updated.
        /// </summary>
        event EventHandler<EventArgs> AfterUpdateMatrix;

        /// <summary>
        /// Gets the dimension widths by enhanced range.
        /// </summary>
        IEnumerable<int> DimensionsHorizontalEnhanced { get; }

        /// <summary>
        /// Gets the dimension widths by standard range.
        /// </summary>
        IEnumerable<int> DimensionsHorizontalStandard { get; }

        IEnumerable<int> DimensionsVerticalEnhanced { get; }

        IEnumerable<int> DimensionsVerticalStandard { get; }

        /// <summary>
        /// Both levels are keyed by int dimensions and SortedDictionary keeps keys ascending, so
        /// iteration follows dimension order.
        /// </summary>
        SortedDictionary<int, SortedDictionary<int, MatrixEntry>> Matrix { get; }

        int CurrentItemColumn { get; }

        int CurrentItemRow { get; }

        /// <summary>
        /// Gets a value that indicates whether this instance has reduced view.
        /// </summary>
        bool CanReduceView { get; }

        /// <summary>
        /// Gets or sets a value that indicates whether this instance is in reduced view.
        /// </summary>
        bool ReduceView { get; set; }

        string ReduceViewReducedRemark { get; }

        void SetDimensions(DimensionSetMatrix dimensionSet);

        void SetCurrentColumn(int column);

        void SetCurrentRow(int row);
    }

    /// <summary>
    /// Stored as int; Without is 0, so an unset value means Without.
    /// </summary>
    public enum ListProductSelectorFilterType : int
    {
        Without = 0,
        With = 1,
        Both = 2
    }

    /// <summary>
    /// None is 0 and is the state of an unset cell; the other states are explicit values.
    /// </summary>
    public enum MatrixEntryState : int
    {
        None = 0,
        WithProduct = 1,
        Empty = 2,
        NotAvailable = 3
    }
}
