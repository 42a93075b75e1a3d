/*
 * Pricing payload made of one main generic article variant, a list of standard articles held as
 * Cost, and a list of bundle variants.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class ErpPricingInfo
    {
        [DataMember]
        public GenericArticleVariant Main { get; set; }

        [DataMember]
        public List<StandardArticle> Cost { get; set; }

        [DataMember]
        public List<GenericArticleVariant> Bundles { get; set; }
    }
}
