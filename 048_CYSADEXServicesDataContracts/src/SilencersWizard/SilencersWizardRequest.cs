/*
 * Defines the silencer wizard exchange. The request names a list of series and a ProductSelection
 * holding sizing and acoustic limits. The response adds a Silencers list to the shared
 * ResultContainer.
 */
using System;

using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.SilencersWizard
{
    [Serializable]
    [DataContract]
    public class SilencersWizardRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        /// <summary>
        /// Series and Wizard are required along with CountryIso2L, so a payload missing any of the
        /// three fails data contract deserialization. An empty Series list still passes.
        /// </summary>
        [DataMember(IsRequired = true)]
        public System.Collections.Generic.List<string> Series { get; set; }

        [DataMember(IsRequired = true)]
        public ProductSelection Wizard { get; set; }
    }

    [Serializable]
    [DataContract]
    public class SilencersWizardResponse : OrdercodeService.ResultContainer
    {
        [DataMember]
        public System.Collections.Generic.List<SilencerResponse> Silencers { get; set; }
    }
}
