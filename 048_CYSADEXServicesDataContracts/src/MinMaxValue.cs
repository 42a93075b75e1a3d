/*
 * Holds a double Value together with a lower and an upper bound; the contract itself does not
 * require Value to lie between them.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class MinMaxValue
    {
        [DataMember]
        public double MinValue { get; set; }

        [DataMember]
        public double MaxValue { get; set; }

        [DataMember]
        public double Value { get; set; }        
    }
}
