/*
 * Generic article with a pricing-list feature name and a string-to-string attribute map, used by
 * ErpPricingInfo for its main item and its bundles.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class GenericArticleVariant
    {
        [DataMember]
        public string GenericArticle { get; set; }

        [DataMember]
        public string PricingListFeatureName { get; set; }

        [DataMember]
        public Dictionary<string, string> Attributes { get; set; }
    }
}
