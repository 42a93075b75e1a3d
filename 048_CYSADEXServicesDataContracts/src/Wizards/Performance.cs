/*
 * Holds separate cooling and heating conditions. Each is a PerformanceData giving primary air,
 * water flow and room air temperatures plus humidity, and each stays null when not set.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Wizards
{
    [Serializable]
    [DataContract]
    public class Performance
    {
        [DataMember]
        public PerformanceData Cooling {  get; set; }
        [DataMember]
        public PerformanceData Heating { get; set; }
    }

    [Serializable]
    [DataContract]
    public class PerformanceData
    {
        [DataMember]
        public double PrimaryAirTemperature { get; set; }
        [DataMember]
        public double WaterFlowTemperature { get; set; }
        [DataMember]
        public double RoomAirTemperature { get; set; }
        [DataMember]
        public double Humidity { get; set; }
    }
}
