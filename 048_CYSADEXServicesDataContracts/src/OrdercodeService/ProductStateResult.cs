/*
 * Wraps one ProductState as Result with the ResultContainer error code, message and version.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class ProductStateResult : ResultContainer
    {
        [DataMember]
        public ProductState Result { get; set; }
    }
}
