/*
 * Defines the room-category wizard exchange. The request selects by category key and room type key
 * in a given language. The response adds comfort category and room category lists to the shared
 * ResultContainer. No member is required, so any key may be omitted.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class WizardRoomCategoryRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember]
        public string CategoryKey { get; set; }

        [DataMember]
        public string RoomTypeKey { get; set; }
    }

    [Serializable]
    [DataContract]
    public class WizardRoomCategoryResponse : OrdercodeService.ResultContainer
    {
        [DataMember]
        public System.Collections.Generic.List<ComfortCategory> ComfortCategories { get; set; }

        [DataMember]
        public System.Collections.Generic.List<RoomCategory> RoomCategories { get; set; }
    }
}
