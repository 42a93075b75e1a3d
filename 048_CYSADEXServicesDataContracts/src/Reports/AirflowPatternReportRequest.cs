/*
 * Carries the input for an airflow pattern report: view images, the room and comfort zone
 * dimensions as RoomDimension values, a room temperature, and the devices with their properties
 * and outputs.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.Wizards;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class AirflowPatternReportRequest
    {
        [DataMember]
        public List<AirflowPatternImage> ViewImages { get; set; }

        [DataMember]
        public RoomDimension Room { get; set; }

        [DataMember]
        public RoomDimension ComfortZone { get; set; }

        [DataMember]
        public double RoomTemperature { get; set; }

        [DataMember]
        public List<Device> Devices { get; set; }
    }
}
