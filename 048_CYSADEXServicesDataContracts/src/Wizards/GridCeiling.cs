/*
 * Describes a ceiling grid by its X and Y sizes, the offset for each, and an integer grid type.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Wizards
{
    [Serializable]
    [DataContract]
    public class GridCeiling
    {
        [DataMember]
        public double X {  get; set; }
        [DataMember]
        public double Y { get; set; }
        [DataMember]
        public double XOffset { get; set; }
        [DataMember]
        public double YOffset { get; set; }
        [DataMember]
        public int GridType { get; set; }   
    }
}
