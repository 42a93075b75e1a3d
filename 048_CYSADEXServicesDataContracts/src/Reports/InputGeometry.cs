/*
 * Holds the room and comfort zone dimensions plus the room temperature, the same three fields that
 * AirflowPatternReportRequest takes.
 */
using CYSADEX.Services.DataContracts.Wizards;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class InputGeometry
    {
        public RoomDimension Room { get; set; }

        public RoomDimension ComfortZone { get; set; }

        public double RoomTemperature { get; set; }
    }
}
