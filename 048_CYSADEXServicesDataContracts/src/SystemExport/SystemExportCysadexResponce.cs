/*
 * Returns one exported product as an XElement together with the product's Guid, both marked as
 * data members.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Linq;

namespace CYSADEX.Services.DataContracts.SystemExport
{
    public class SystemExportCysadexResponce
    {
        [DataMember]
        public XElement ProductElement { get; set; }

        [DataMember]
        public Guid ProductId { get; set; }
    }
}
