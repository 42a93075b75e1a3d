using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    internal partial class ResultData
    {
        /// <summary>
        /// Carries the same option codes as the wizard's unit variants, matched by string value.
        /// </summary>
        public string OC_p01_o00 { get; set; }

        public string OC_p01_o01 { get; set; }

        public string OC_p02_o01 { get; set; }

        public string OC_p02_o02 { get; set; }

        public string OC_p02_o03 { get; set; }

        public string OC_p04_o01 { get; set; }
    }
}
