/*
 * Returns a list of Country entries along with the error code, message and version inherited from
 * ResultContainer.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class CountriesResult : ResultContainer
    {
        [DataMember]
        public List<Country> Result { get; set; }
    }
}
