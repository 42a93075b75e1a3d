/*
 * Returns a list of BaseTechnicalPropertyState entries as PropertyStates, with the inherited error
 * code, message and version.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class PropertyStateResult : ResultContainer
    {
        [DataMember]
        public List<BaseTechnicalPropertyState> PropertyStates { get; set; }
    }
}
