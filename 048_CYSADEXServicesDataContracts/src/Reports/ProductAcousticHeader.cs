/*
 * Describes one acoustic column by its name, unit and display name.
 */
namespace CYSADEX.Services.DataContracts.Reports
{
    public class ProductAcousticHeader
    {
        public string Name { get; set; }

        public string Unit { get; set; }

        public string DisplayName { get; set; }
    }
}
