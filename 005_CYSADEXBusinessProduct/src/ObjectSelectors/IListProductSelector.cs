/*
 * Selector that shows products as a list. List holds the products, SetCurrentItem picks one by
 * row, and CurrentItemRowIndex reports that row. Dimensions, columns and the active filter shape
 * the list, and the events fire around list updates and on denied changes.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System;
    using System.Collections.Generic;
    using CYSADEX.Business.Product.Accessories;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.Model.Dimensions;
    using CYSADEX.Core.Model.IOC;

    /// <summary>
    /// Underlying values are Without 0, With 1 and Both 2; the list filters use it for each of
    /// their filter stages.
    /// </summary>
    public enum ListProductSelectorFilterType
    {
        Without,
        With,
        Both,
    }

    public interface IListProductSelector : IBusinessObjectSelectorBase
    {
        event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        event EventHandler<EventArgs> BeforeUpdateList;

        /// <summary>
        /// Raised with a string argument, unlike the other events of this selector, which carry
        /// EventArgs or ChangeDeniedEventArgs.
        /// </summary>
        event EventHandler<string> NextProductHandler;

        event EventHandler<EventArgs> AfterUpdateList;
        
        int CurrentItemRowIndex { get; }

        IEnumerable<string> DimensionsVerticalEnhanced { get; }

        IEnumerable<string> DimensionsVerticalStandard { get; }

        List<IProduct> List { get; }

        /// <summary>
        /// Returns extra column descriptions beyond the columns set through SetColumns.
        /// </summary>
        List<ListColumnInfo> GetAdditionalListColumnInfos();

        void SetDimensions(DimensionSetList dimensionSet);
        /// <summary>
        /// Selects a product by its row in List; forced defaults to false.
        /// </summary>
        void SetCurrentItem(int row, bool forced = false);
        IListProductSelectorFilter Filter { get; }

        VolumflowModes VolumeflowMode { get; }

        void SetColumns(ColumnSetList columnsSet);
    }
}
