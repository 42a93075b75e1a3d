/*
 * Groups report sections into one model: a device arrangement block, a top image with its device
 * table, a list of input geometries, and temperature and velocity legend images.
 */
using System.Collections.Generic;
using CYSADEX.Services.DataContracts.Wizards;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class AirflowPatternSimpleReportModel
    {
        public DeviseArangementBlock DeviceArrangment { get; set; }

        public PositionBlockClass TopImageWithTable { get; set; }

        public List<InputGeometry> InputGeometry { get; set; }

        public AirflowPatternImage LegendTemperature { get; set; }

        public AirflowPatternImage LegendVelocity { get; set; }
    }
}
