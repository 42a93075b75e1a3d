/*
 * Extends OrdercodeRequest with WizardType and DummyType strings, both marked as data members.
 */
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    public class WizardOrdercodeRequest : OrdercodeRequest
    {
        [DataMember]
        public string WizardType { get; set; }

        [DataMember]
        public string DummyType { get; set; }
    }
}
