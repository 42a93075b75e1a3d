/*
 * Names a service and reports both its own version and the order code service's version.
 */
namespace CYSADEX.Services.DataContracts
{
	public class ServiceVersionResponse
	{
		public string ServiceName { get; set; }

		public CYSADEXVersion ServiceVersion { get; set; }

		public CYSADEXVersion OrdercodeServiceVersion { get; set; }
	}
}
