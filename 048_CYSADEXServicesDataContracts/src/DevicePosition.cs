/*
 * Data contract that ties a string id to a Point3D coordinate taken from the AirflowPattern
 * namespace.
 */
using System;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.AirflowPattern;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class DevicePosition
    {
        [DataMember]
        public string Id { get; set; }

        [DataMember]
        public Point3D Coordinates { get; set; }
    }
}
