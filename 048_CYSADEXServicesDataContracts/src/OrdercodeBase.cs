using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// What an order code, its parts, options and signatures share: key, presentation and title.
    /// </summary>
    [Serializable]
    [DataContract]
    public abstract class OrdercodeBase
    {
        [DataMember]
        public string Key { get; set; }

        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public string Title { get; set; }
    }
}
