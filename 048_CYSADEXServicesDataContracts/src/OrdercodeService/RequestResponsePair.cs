/*
 * Pairs a ProductPropertiesRequest with a ProductPropertiesResult in one object, without
 * serialization attributes.
 */
namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    public class RequestResponsePair
    {
        public ProductPropertiesRequest Request { get; set; }

        public ProductPropertiesResult Response { get; set; }
    }
}
