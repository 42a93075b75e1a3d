/*
 * Base contract of the list filters: it decides whether a product order code or an accessory is
 * denied, and it stores its state as a string with GetData, restores that state with LoadData and
 * resets it with SetDefaults.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using CYSADEX.Business.Product.Accessories;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.Model.IOC;

    public interface IListProductSelectorFilter
    {
        bool DenyProduct(IOrderCode orderCode);

        /// <summary>
        /// Besides the accessory order code, it receives the accessory group id, the parent product
        /// and the accessory definition.
        /// </summary>
        bool DenyAccessory(System.Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition);

        void LoadData(string filterData);

        void SetDefaults();

        string GetData();
    }
}
