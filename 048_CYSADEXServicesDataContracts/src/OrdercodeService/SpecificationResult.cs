/*
 * Wraps one Specification as Result with the ResultContainer error code, message and version.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SpecificationResult : ResultContainer
    {
        [DataMember]
        public Specification Result { get; set; }
    }
}
