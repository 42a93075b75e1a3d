/*
 * Identifies a cart and an inquirer by Guid, along with language and country codes, for a system
 * export.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.SystemExport
{
    public class SystemExportRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember]
        public Guid CartId { get; set; }

        [DataMember]
        public Guid InquirerId { get; set; }
    }
}
