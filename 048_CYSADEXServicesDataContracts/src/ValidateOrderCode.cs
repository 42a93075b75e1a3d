/*
 * An internal subclass of OrdercodeRequest that adds no members.
 */
namespace CYSADEX.Services.DataContracts
{
    class ValidateOrderCode : OrdercodeRequest
    {
    }
}
