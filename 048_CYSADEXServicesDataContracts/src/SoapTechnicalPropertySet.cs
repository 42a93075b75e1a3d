/*
 * Wraps a TechnicalPropertySet for SOAP by converting each of its properties to a
 * SoapTechnicalProperty while keeping their order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [DataContract]
    public class SoapTechnicalPropertySet
    {
        public SoapTechnicalPropertySet(TechnicalPropertySet technicalPropertySet)
        {
            Presentation = technicalPropertySet.Presentation;
            // A null Properties list makes Select throw ArgumentNullException, and an empty list
            // yields an empty list.
            Properties =  technicalPropertySet.Properties.Select(c => new SoapTechnicalProperty(c)).ToList();
        }

        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public List<SoapTechnicalProperty> Properties { get; set; }
    }
}
