/*
 * Returns a list of SerieNode entries as Result with the inherited ResultContainer error and
 * version fields.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SeriesNodeResult : ResultContainer
    {
        [DataMember]
        public List<SerieNode> Result { get; set; }
    }
}
