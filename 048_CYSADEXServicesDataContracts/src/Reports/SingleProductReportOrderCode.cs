/*
 * Describes a product's order code for a report: the full presentation string plus a list of
 * parts, each with a name, a value and a description.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class SingleProductReportOrderCode
    {
        [DataMember]
        public string OrderCodePresentation { get; set; }

        [DataMember]
        public List<SingleProductOrderCodePart> OrderCodeParts { get; set; }
    }

    /// <summary>
    /// Represents one part of the order code as three strings.
    /// </summary>
    [DataContract]
    [Serializable]
    public class SingleProductOrderCodePart
    {
        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public string Value { get; set; }

        [DataMember]
        public string Description { get; set; }
    }
}
