/*
 * Returns supported languages as a list of LanguagePair entries, and does not derive from
 * ResultContainer.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class SupportedLanguagesResult
    {
        [DataMember]
        public List<LanguagePair> Result { get; set; }
    }
}
