/*
 * Carries one ErpPricingInfo as Result together with the ResultContainer error and version fields.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class ErpPricingInfoResult : ResultContainer
    {
        [DataMember]
        public ErpPricingInfo Result { get; set; }
    }
}
