/*
 * Holds a validity flag with an OrdercodeState and a GenericArticleVariant, without serialization
 * attributes.
 */
namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    public class ValidateOrdercodeResult
    {
        public bool IsValid { get; set; }

        public OrdercodeState OrdercodeStateResponse { get; set; }

        public GenericArticleVariant GenericArticleVariant { get; set; }
    }
}
