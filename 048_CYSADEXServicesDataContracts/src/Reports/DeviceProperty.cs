/*
 * Holds one device property as name, value and units strings, so values travel as text rather than
 * as numbers.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class DeviceProperty
    {
        [DataMember]
        public string Name { get; set; }
        [DataMember]
        public string Value { get; set; }
        [DataMember]
        public string Units { get; set; }
    }
}
