/*
 * Holds the labels, view images and DeviceSimple positions for an airflow pattern section of a
 * single product report, plus header and footer texts for the device position table.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class AirflowPatternSingleReportRequest
    {
        public string DeviceArrangmentLabel { get; set; }

        public string DevicesHeaderLabel { get; set; }

        public List<AirflowPatternImage> ViewImages { get; set; }

        public List<DeviceSimple> Devices { get; set; }

        public string DeviceIdHeader { get; set; }

        public string DevicePositionHeader { get; set; }

        public string DevicePositionTableFooterMessage { get; set; }
    }
}
