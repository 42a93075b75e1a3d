/*
 * Describes one airflow pattern picture for reports by its type and header, with both an Image
 * string and an ImageUrl string, each a data member.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Reports
{
    [Serializable]
    [DataContract]
    public class AirflowPatternImage
    {
        [DataMember]
        public string Type { set; get; }

        [DataMember]
        public string Image { set; get; }

        [DataMember]
        public string ImageUrl { set; get; }

        [DataMember]
        public string ImageHeader { set; get; }
    }
}
