/*
 * Holds wizard search option codes as strings: three for p01, five for p02 and seven for p04,
 * fifteen properties in all. They are plain auto-properties with no validation, so any value,
 * including null, can be stored.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    public partial class SearchData
    {
        public string OC_p01_o00 { get; set; }

        public string OC_p01_o01 { get; set; }

        public string OC_p01_o02 { get; set; }

        public string OC_p02_o01 { get; set; }

        public string OC_p02_o02 { get; set; }

        public string OC_p02_o03 { get; set; }

        public string OC_p02_o04 { get; set; }

        public string OC_p02_o05 { get; set; }

        public string OC_p04_o01 { get; set; }

        public string OC_p04_o02 { get; set; }

        public string OC_p04_o03 { get; set; }

        public string OC_p04_o04 { get; set; }

        public string OC_p04_o05 { get; set; }

        public string OC_p04_o06 { get; set; }

        public string OC_p04_o07 { get; set; }
    }
}
