using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using System;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    ///<summary>
    /// Interface for filter
    ///</summary>
    public interface IListProductSelectorFilter
    {
        /// <summary>
        /// Determines whether the specified order code must be excluded.
        /// </summary>
        bool DenyProduct(IOrderCode orderCode);

        /// <summary>
        /// Determines whether the specified order code must be excluded.
        /// </summary>
        bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition);

        /// <summary>
        /// Loads the data of this filter.
        /// </summary>
        void LoadData(string filterData);

        /// <summary>
        /// Gets the data of this filter.
        /// </summary>
        string GetData();

        /// <summary>
        /// Resets the filter to its defaults. Its state moves in and out as a plain string through
        /// GetData and LoadData, the type IProduct.ListFilterData holds.
        /// </summary>
        void SetDefaults();
    }
}
