/*
 * Wraps a ProductState with a CYSADEXVersion and does not derive from ResultContainer, so it
 * carries no error code or message.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SoapProductStateResult
    {
        [DataMember]
        public ProductState Result { get; set; }

        [DataMember]
        public CYSADEXVersion CYSADEXVersion { get; set; }
    }
}
