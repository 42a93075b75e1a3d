/*
 * Pairs a device arrangement label with its list of view images.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class DeviseArangementBlock
    {
        public string DeviceArrangmentLabel { get; set; }

        public List<AirflowPatternImage> ViewImages { get; set; }
    }
}
