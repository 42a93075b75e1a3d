using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    /// <summary>
    /// Looks up a product state from an order code string. Unlike the other product requests,
    /// CountryIso2L is not marked required and no client version is defaulted.
    /// </summary>
    [DataContract]
    [Serializable]
    public class ProductStateRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        /// <summary>
        /// Specifies the country for the presentation of the product information.
        /// </summary>
        [DataMember]
        public string CountryIso2L { get; set; }

        /// <summary>
        /// Specifies the model range of the product.
        /// </summary>
        [DataMember]
        public int SeriesId { get; set; }
        /// <summary>
        /// Specifies the complete set of selected order code options and custom property values for the product
        /// </summary>
        [DataMember]
        public string OrderCode { get; set; }
    }
}
