/*
 * Returns an export content string on top of the shared ResultContainer.
 */
using System;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts.XbimExport
{
    [Serializable]
    [DataContract]
    public class CysadexHelperXbimResponse : ResultContainer
    {
        [DataMember]
        public string Content { get; set; }
    }
}
