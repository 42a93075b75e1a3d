/*
 * Extends ProductRequest with the same WizardType and DummyType strings that
 * WizardOrdercodeRequest adds to OrdercodeRequest.
 */
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts
{
    public class WizardProductRequest : ProductRequest
    {
        [DataMember]
        public string WizardType { get; set; }

        [DataMember]
        public string DummyType { get; set; }
    }
}
