/*
 * Describes one view image of a single product report by its type and header, with separate string
 * fields for the image itself and for an image URL.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class SingleProductReportImage
    {
        [DataMember]
        public string Type { get; set; }

        [DataMember]
        public string Image { get; set; }

        [DataMember]
        public string ImageUrl { get; set; }

        [DataMember]
        public string ImageHeader { get; set; }
    }
}
