using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    /// <summary>
    /// Properties result: the order code, its presentation texts, technical properties in Result,
    /// and optional pricing for the product and its attachment.
    /// </summary>
    [DataContract]
    [Serializable]
    public class ProductPropertiesResult : ResultContainer
    {
        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public Ordercode Ordercode { get; set; }

        [DataMember]
        public string AccessoryPresentation { get; set; }

        /// <summary>
        /// Optional: The product technical properties corresponding to the requested OrderCodeState
        /// </summary>
        [DataMember]
        public List<TechnicalProperty> Result { get; set; }

        /// <summary>
        /// Optional: The product erp price info.
        /// </summary>
        [DataMember]
        public ErpPricingInfo PricingInfo { get; set; }

        /// <summary>
        /// Optional: The product erp price info.
        /// </summary>
        [DataMember]
        public ErpPricingInfo AttachmentPricingInfo { get; set; }
    }
}
