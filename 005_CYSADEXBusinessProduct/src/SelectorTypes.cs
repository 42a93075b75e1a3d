/*
 * SingleSelection and ProductSelector equal Default (0); ObjectSelector and Products equal List
 * (1).
 */
namespace CYSADEX.Business.Product
{
    public enum SelectorTypes : int
    {
        Default,
        List,
        Matrix,
        MultiSelection,
        SingleSelection = Default,
        ProductSelector = Default,
        ObjectSelector = List,
        Products = List
    }
}
