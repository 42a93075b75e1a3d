/*
 * Holds one name-value row of a single product report, listed inside IOReportClass for inputs,
 * outputs and notes.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class SingleProductReportIO
    {
        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public string Value { get; set; }
    }
}
