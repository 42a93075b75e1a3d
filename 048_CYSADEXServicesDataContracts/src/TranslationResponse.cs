/*
 * Returns translations as TranslationPair entries on top of the shared ResultContainer. Each pair
 * keys its text by UI_ID, and the member name TrnslatedText is also its serialized name.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class TranslationResult : ResultContainer
    {
        [DataMember]
        public List<TranslationPair> Result { get; set; }
    }

    [Serializable]
    [DataContract]
    public class TranslationPair
    {
        [DataMember]
        public string UI_ID { get; set; }

        [DataMember]
        public string TrnslatedText { get; set; }
    }
}
