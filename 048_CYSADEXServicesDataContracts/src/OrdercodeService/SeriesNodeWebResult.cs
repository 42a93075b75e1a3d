/*
 * Returns NodeDescription entries through an IList Result plus the ResultContainer error code,
 * message and version.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SeriesNodeWebResult : ResultContainer
    {
        [DataMember]
        public IList<NodeDescription> Result { get; set; }
    }
}
