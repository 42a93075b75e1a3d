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

        /// <summary>
        /// An empty row, filled through the setters.
        /// </summary>
        public ResultData()
        {
        }

        /// <summary>
        /// The control component's outlet volume flow limits and closing damper, the silencer's
        /// dimensions and the unit variant's voltage and spring return, as the search tables hold them.
        /// </summary>
        public string V_min { get; set; }

        public string V_max { get; set; }

        public string SilHeight { get; set; }

        public string SilWidth { get; set; }

        public string SilLength { get; set; }

        public string SilRibl { get; set; }

        public string AirSpeed { get; set; }

        public string Voltage { get; set; }

        public string Spring_return { get; set; }

        public string ClosingDamper { get; set; }
    }
}
