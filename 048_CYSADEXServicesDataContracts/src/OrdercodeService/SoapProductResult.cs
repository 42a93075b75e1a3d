/*
 * Wraps a SoapProduct with a CYSADEXVersion; unlike ResultContainer subclasses, it has no error
 * code or message fields.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SoapProductResult
    {
        [DataMember]
        public SoapProduct Result { get; set; }

        [DataMember]
        public CYSADEXVersion CYSADEXVersion { get; set; }
    }
}
