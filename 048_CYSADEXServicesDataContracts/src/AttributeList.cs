/*
 * Serializable data contract that pairs a generic article string with a dictionary of string
 * attribute names and values.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class AttributeList
    {
        [DataMember]
        public string GenericArticle { get; set; }

        [DataMember]
        public Dictionary<string, string> Attributes { get; set; }
    }
}
