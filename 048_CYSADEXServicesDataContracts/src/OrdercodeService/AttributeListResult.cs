/*
 * Wraps an AttributeList in the shared ResultContainer fields for error code, message and version.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class AttributeListResult : ResultContainer
    {
        [DataMember]
        public AttributeList Result { get; set; }
    }
}
