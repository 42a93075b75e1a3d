/*
 * Declares CartItem with no members, so an instance carries no data.
 */
namespace CYSADEX.Services.DataContracts.MyFentario
{
    public class CartItem
    {
    }
}
