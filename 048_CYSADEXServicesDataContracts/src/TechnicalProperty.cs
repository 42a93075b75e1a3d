/*
 * Describes one technical property: its id and texts, a numeric value with display form and unit,
 * bounds with inclusivity and zero flags, an optional table of discrete values, and a validation
 * outcome. It is serialized both by the data contract serializer and by Json.NET, which uses a
 * custom converter for the double-keyed Values map.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class TechnicalProperty
    {
        [DataMember]
        public System.Guid Id { get; set; }

        [DataMember]
        public string Symbol { get; set; }

        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public string Description { get; set; }

        [DataMember]
        public string DisplayUnit { get; set; }

        [DataMember]
        public string DisplayValue { get; set; }

        [DataMember]
        public string Unit { get; set; }

        [DataMember]
        public int Precision { get; set; }

        [DataMember]
        public double? Value { get; set; }

        [DataMember]
        public double? ValueMin { get; set; }

        [DataMember]
        public double? ValueMax { get; set; }

        [DataMember]
        public bool ValueZeroAllowed { get; set; }

        [DataMember]
        public bool ValueMinInclusive { get; set; }

        [DataMember]
        public bool ValueMaxInclusive { get; set; }

        /// <summary>
        /// Json.NET would otherwise write dictionary keys as JSON property names, so this converter
        /// handles the double-keyed map; the data contract serializer ignores the attribute.
        /// </summary>
        [DataMember]
        [JsonConverter(typeof(JsonConverters.DictionaryConverter<double, string>))]
        public Dictionary<double, string> Values { get; set; }

        [DataMember]
        public ValidationResultType ValidationType { get; set; }

        [DataMember]
        public string ValidationMessage { get; set; }

        /// <summary>
        /// SoapTechnicalProperty has no matching member, so this flag is dropped when a property is
        /// wrapped for SOAP.
        /// </summary>
        [DataMember]
        public bool BomRelevant { get; set; }
    }
}
