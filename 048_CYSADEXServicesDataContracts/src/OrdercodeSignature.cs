/*
 * A value that an order code option can take, with description, value and range strings, a default
 * flag and an AccessStateSignature state.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class OrdercodeSignature : OrdercodeBase
    {
        [DataMember]
        public string Description { get; set; }

        [DataMember]
        public string Value { get; set; }

        [DataMember]
        public string Range { get; set; }

        [DataMember(IsRequired = false)]
        public bool IsDefault { get; set; }

        [DataMember]
        public AccessStateSignature State { get; set; }
    }
}
