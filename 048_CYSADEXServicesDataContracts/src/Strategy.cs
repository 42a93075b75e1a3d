/*
 * Identifies a strategy by Guid and carries its presentation text for data contract serialization.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class Strategy
    {
        [DataMember]
        public Guid Id { get; set; }
        [DataMember]
        public string Presentation { get; set; }
    }
}
