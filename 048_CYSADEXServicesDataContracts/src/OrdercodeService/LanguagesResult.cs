/*
 * Returns a list of Language entries plus the ResultContainer error code, message and version.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class LanguagesResult : ResultContainer
    {
        [DataMember]
        public List<Language> Result { get; set; }
    }
}
