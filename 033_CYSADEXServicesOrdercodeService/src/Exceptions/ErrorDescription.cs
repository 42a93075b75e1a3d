/*
 * Holds one error code with its message, as collected in OrdercodeServiceException.Errors.
 */
namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public class ErrorDescription
    {
        public int ErrorCode { get; set; }
        public string ErrorMessage { get; set; }
        public ErrorDescription() { }
    }
}
