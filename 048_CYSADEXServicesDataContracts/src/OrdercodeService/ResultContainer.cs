/*
 * Base for the service result types, carrying an integer error code, an error message and a
 * CYSADEXVersion beside each subclass's payload.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class ResultContainer
    {
        [DataMember]
        public int ErrorCode { get; set; }
        [DataMember]
        public string ErrorMessage { get; set; }
        [DataMember]
        public CYSADEXVersion CysadexVersion { get; set; }
    }
}
