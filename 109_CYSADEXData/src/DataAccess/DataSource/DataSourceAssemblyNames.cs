/*
 * Holds the entry-assembly names that DataSourceFactory compares case-insensitively to pick a
 * database backend. The two test-runner names force SQLite. The service API name is kept off SQL
 * Server, and DatasourceSQLite also uses it, by substring match, to pick the cysadexServiceWeb
 * connection. The remaining eight names select SQL Server.
 */
namespace CYSADEX.Data.DataAccess.DataSource
{
    internal static class DataSourceAssemblyNames
    {
        public const string TEST_HOST = "testhost";
        public const string TEST_HOST_RESHARPER = "ReSharperTestRunner";
        public const string CYSADEX_CORE_ORDERCODE_MAINTENANCE = "CYSADEX.Core.OrderCodeMaintenance";
        public const string OC_DESIGN = "OCDesign";
        public const string BACK_REFERENCE_TEST_APPLICATION = "BackReferenceTestApplication";
        public const string CHECK_ORDERCODE_CONSISTENCY_TOOL = "CheckOrderCodeConsistencyTool";
        public const string CYSADEX_TOOLS_OC_CONSISTENCY_TOOL = "CYSADEX.Tools.OCConsistencyTool";
        public const string VALIDATE_OC_TEST_APPLICATION = "ValidateOrderCodeTestApplication";
        public const string CYSADEX_TOOLS_STANDARD_VARIANTS = "CYSADEX.Tools.StandardVariants";
        public const string CYSADEX_TOOLS_OC_XML_EXPORTER = "CYSADEX.Tools.OCXmlExporter";
        public const string CYSADEX_SERVICES_ORDERCODE_SERVICE_API = "CYSADEX.Services.OrdercodeService.Api";
    }
}
