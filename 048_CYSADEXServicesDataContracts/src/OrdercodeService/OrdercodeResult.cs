/*
 * Wraps one Ordercode as Result with the error code, message and version of ResultContainer.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class OrdercodeResult : ResultContainer
    {
        [DataMember]
        public Ordercode Result { get; set; }
    }
}
