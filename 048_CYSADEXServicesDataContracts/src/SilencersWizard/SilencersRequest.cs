/*
 * Requests several silencers at once for one country and language. The request gives lists of
 * order codes, splitter counts and widths. CountryIso2L is required during data contract
 * deserialization.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.SilencersWizard
{
    [Serializable]
    [DataContract]
    public class SilencersRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember]
        public List<string> Ordercodes { get; set; }

        [DataMember]
        public List<double> Splitters { get; set; }

        [DataMember]
        public List<double> Widths { get; set; }
    }
}
