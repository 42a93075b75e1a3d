/*
 * Defines the three filter modes and a contract for saving filter state as text and restoring it.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    public enum ListProductSelectorFilterType
    {
        Without,
        With,
        Optional
    }

    public interface IListProductSelectorFilter
    {
        void LoadData(string filterData);
        void SetDefaults();

        string GetData();
    }
}
