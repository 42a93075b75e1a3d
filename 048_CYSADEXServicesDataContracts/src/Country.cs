/*
 * Country entry sent as a data contract, holding an ISO two-letter code together with an English
 * name and a display name.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class Country
    {
        [DataMember]
        public string IsoTwoLetterCode { get; set; }        

        [DataMember]
        public string EnglishName { get; set; }

        [DataMember]
        public string DisplayName { get; set; }
    }
}
