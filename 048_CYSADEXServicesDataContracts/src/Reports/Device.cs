/*
 * Describes one device in an airflow pattern report by an integer id, an order code and an image
 * string. It also holds a list of named properties and separate objects for the airflow output and
 * the acoustic output.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class Device
    {
        [DataMember]
        public int Id { get; set; }
        [DataMember]
        public string Ordercode { get; set; }
        [DataMember]
        public string Image { get; set; }
        [DataMember]
        public List<DeviceProperty> Properties { get; set; }
        [DataMember]
        public AirflowPatternOutput Output { get; set; }
        [DataMember]
        public AirflowPatternAcoustic AcousticOutput { get; set; }
    }
}
