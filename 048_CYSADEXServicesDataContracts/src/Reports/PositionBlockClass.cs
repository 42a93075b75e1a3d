/*
 * Gathers the device position table for a report: its header labels and footer text, a top view
 * image, and the DeviceSimple rows with their ids and positions.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class PositionBlockClass
    {
        public string DevicesHeaderLabel { get; set; }

        public string DeviceIdHeader { get; set; }

        public string DevicePositionHeader { get; set; }

        public AirflowPatternImage TopImage { get; set; }

        public List<DeviceSimple> Devices { get; set; }

        public string DevicePositionTableFooterMessage { get; set; }
    }
}
