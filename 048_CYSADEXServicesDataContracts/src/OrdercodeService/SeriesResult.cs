/*
 * Returns a list of Series entries as Result with the inherited error code, message and version.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SeriesResult : ResultContainer
    {
        [DataMember]
        public List<Series> Result { get; set; }
    }
}
