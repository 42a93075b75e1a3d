/*
 * Data contract that pairs a language ISO code with a language name, both as plain strings.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class LanguagePair
    {
        [DataMember]
        public string LanguageIsoCode { get; set; }

        [DataMember]
        public string LanguageName { get; set; }
    }
}
