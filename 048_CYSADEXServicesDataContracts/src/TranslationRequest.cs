/*
 * Carries a language code and a list of texts for translation, both as data members.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class TranslationRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember]
        public List<string> TextToTranslate { get; set; }
    }
}
