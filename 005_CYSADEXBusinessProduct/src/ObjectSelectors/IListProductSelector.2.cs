using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Dimensions;
using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// a <see cref="IBusinessObjectSelectorBase"/>, which implements additional methods for list product selectors
    /// </summary>
    public interface IListProductSelector : IBusinessObjectSelectorBase
    {
        /// <summary>
        /// occurs when the value of item is denied and changed to null.
        /// </summary>
        event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        /// <summary>
        /// occurs before the list has been updated.
        /// </summary>
        event EventHandler<EventArgs> BeforeUpdateList;

        /// <summary>
        /// occurs when the "next" button was clicked
        /// </summary>
        event EventHandler<string> NextProductHandler;

        /// <summary>
        /// occurs after the list has been updated.
        /// </summary>
        event EventHandler<EventArgs> AfterUpdateList;

        /// <summary>
        /// Gets the current item row index.
        /// </summary>
        int CurrentItemRowIndex { get; }

        /// <summary>
        /// Vertical dimensions are strings here, while IMatrixProductSelector exposes the same
        /// names as int.
        /// </summary>
        IEnumerable<string> DimensionsVerticalEnhanced { get; }

        IEnumerable<string> DimensionsVerticalStandard { get; }

        /// <summary>
        /// Gets the current list.
        /// </summary>
        List<IProduct> List { get; }

        /// <summary>
        /// Gets the additonal list column infos.
        /// </summary>
        List<ListColumnInfo> GetAdditionalListColumnInfos();

        /// <summary>
        /// List selectors take DimensionSetList and ColumnSetList; the matrix selector takes
        /// DimensionSetMatrix instead.
        /// </summary>
        void SetDimensions(DimensionSetList dimensionSet);

        void SetColumns(ColumnSetList columnsSet);

        /// <summary>
        /// Selects by row, the same index CurrentItemRowIndex reports.
        /// </summary>
        void SetCurrentItem(int row, bool forced = false);

        /// <summary>
        /// Typed as the base filter; IListFilterFilterMedia and IListFilterSilencers extend it with
        /// their own members.
        /// </summary>
        IListProductSelectorFilter Filter { get; }

        VolumflowModes VolumeflowMode { get; }
    }
}
