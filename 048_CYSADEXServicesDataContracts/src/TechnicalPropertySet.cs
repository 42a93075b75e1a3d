/*
 * Groups technical properties under one presentation text; SoapTechnicalPropertySet converts it
 * for SOAP.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class TechnicalPropertySet
    {
        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public List<TechnicalProperty> Properties { get; set; }
    }
}
