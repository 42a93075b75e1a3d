/*
 * Defines the wizard series lookup. The request gives language, country and integer wizard and
 * usage types, and the response adds a Series list to the shared ResultContainer. CountryIso2L is
 * not marked required here.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class WizardSeriesRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember]
        public string CountryIso2L { get; set; }

        [DataMember]
        public int WizardType { get; set; }

        [DataMember]
        public int UsedType { get; set; }
    }

    [Serializable]
    [DataContract]
    public class WizardSeriesResponse : OrdercodeService.ResultContainer
    {
        [DataMember]
        public System.Collections.Generic.List<Series> Series { get; set; }
    }
}
