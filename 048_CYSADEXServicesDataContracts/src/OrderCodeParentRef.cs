using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// Points at the part and option that own a nested option.
    /// </summary>
    [Serializable]
    [DataContract]
    public class OrderCodeParentRef
    {
        [DataMember]
        public string PartKey { get; set; }

        [DataMember]
        public string OptionKey { get; set; }
    }
}
