/*
 * Carries a single specification text as a serializable data contract.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class Specification
    {
        [DataMember]
        public string Text { get; set; }
    }
}
