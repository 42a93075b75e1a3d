/*
 * Wraps one OrdercodeState as Result with the shared ResultContainer error and version fields.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class OrdercodeStateResult : ResultContainer
    {
        [DataMember]
        public OrdercodeState Result { get; set; }
    }
}
